Imports System.Data.SqlClient
Imports EvviVik
Imports EvviVik.modScreens
Imports EvviVik.YASKAWA

''' <summary>
''' The fab job run on the machine the fixture started (model 4): START on the FAB JOB screen of an
''' order walked there as the operator walks it. The eyes and the saw motor switch are set through
''' the stand-in as the material and the operator would set them. Each test ends on the main menu
''' with the inputs handed back.
''' </summary>
<Collection("Machine")>
Public Class FabJobTests
    Private Const Controller As String = "127.0.0.1"
    Private ReadOnly Machine As MachineFixture

    Public Sub New(ByVal Machine As MachineFixture)
        Me.Machine = Machine
    End Sub

    Private Shared Function Rows(ByVal sSQL As String, ByVal sOrder As String) As DataTable
        Dim cmd As New SqlCommand(sSQL, modAlnoviaUtils.DataDB)
        cmd.Parameters.AddWithValue("@p0", sOrder)
        Dim dt As New DataTable
        Using da As New SqlDataAdapter(cmd)
            da.Fill(dt)
        End Using
        Return dt
    End Function

    ''' <summary>
    ''' START on the fab job of part TEST-200 (three pieces of 60 from one stick): the stick is
    ''' loaded and measured, the saw trims its lead end and cuts each piece a length plus one kerf
    ''' further on, each piece counts in CUTLIST.QTY_CUT, and FabLog gets a row for
    ''' the loaded stick, the trim and each cut. With Print Labels switched on in SYSTEM SETTINGS
    ''' each piece prints a tag with its part, length and order (JOB, as its cut list remarks name
    ''' it). The order's other part is still to cut, so no JOB COMPLETED is shown.
    ''' </summary>
    <Fact>
    Public Sub Start_cuts_the_pattern_counts_and_logs_each_part()
        ' Print Labels is switched on in SYSTEM SETTINGS and saved with UPDATE.
        Dim OldTags As Boolean = Print_Tags
        ShowScreen(ShowScreenTypes.SystemSettings)
        If Not ScreenList(ShowScreenTypes.SystemSettings).FindForm.Visible Then ScreenList(ShowScreenTypes.SystemSettings).FindForm.Show()
        CType(ScreenList(ShowScreenTypes.SystemSettings), ctlSystemSettings).tsPrintLabels.Checked = True
        CType(ScreenList(ShowScreenTypes.SystemSettings), ctlSystemSettings).btnUpdate.PerformClick()
        Dim Printer As String = Environment.GetEnvironmentVariable("EVVIVIK_PRINTER_DIR")
        Dim Before As New HashSet(Of String)(IO.Directory.GetFiles(Printer))
        ' The axes are homed on HOME AXIS.
        ShowScreen(ShowScreenTypes.HomeAxis)
        CType(ScreenList(ShowScreenTypes.HomeAxis), ctlHomeAxisLR).btnHomeAll.PerformClick()
        Dim Fab6 As ctlFab6FabJob = NavigationTests.WalkToFabJob(Machine, "FABRUN")

        ' The stick is in at the in eye, the saw eye clear; the saw motor is switched on.
        Machine.SetInput(Controller, EYE_IN, True)
        Machine.SetInput(Controller, MOTOR_ON, True)
        Stop_Button(0) = False
        Dim Seen As New List(Of String)
        Dim tmr As Windows.Forms.Timer = Dialogs.Prompts(Seen)
        Dim w As New MotionTests.Watcher
        ' The pusher's first motion feeds the stick past the saw eye to the out eye.
        w.OnFirstMotion = Sub()
                              Machine.SetInput(Controller, EYE_SAW_IN, True)
                              Machine.SetInput(Controller, EYE_OUT, True)
                          End Sub
        Try
            Fab6.btnStart.PerformClick()
        Finally
            w.Finish()
            tmr.Dispose()
            For Each i As Integer In {EYE_IN, EYE_OUT, EYE_SAW_IN, MOTOR_ON}
                Machine.SetInput(Controller, i, Nothing)
            Next
            Print_Tags = OldTags
            PID_TPS.Update_defaults()
        End Try

        Assert.Empty(Seen)
        Assert.Equal({3}, Rows("SELECT QTY_CUT FROM CUTLIST WHERE OrderName = @p0 AND NAME = 'TEST-200'", "FABRUN").Rows.Cast(Of DataRow).Select(Function(r) CInt(r("QTY_CUT"))))
        Assert.Equal(4, w.SawCuts.Count)
        For i As Integer = 1 To 3
            Assert.Equal(60 + Saw_Kerf, w.SawCuts(i - 1) - w.SawCuts(i), 2)
        Next
        Dim Tags As String() = IO.Directory.GetFiles(Printer).Where(Function(f) Not Before.Contains(f)).Select(Function(f) IO.File.ReadAllText(f)).ToArray
        Assert.Equal(3, Tags.Length)
        For Each Tag As String In Tags
            Assert.Contains("A25,0,0,4,1,1,N,""JOB, """, Tag)
            Assert.Contains("""TEST-200""", Tag)
            Assert.Contains("""60""", Tag)
        Next
        Assert.Equal({"CUT", "CUT", "CUT", "Load Stick", "TRIM"}, Rows("SELECT Type FROM FabLog WHERE JobName = @p0 ORDER BY Type", "FABRUN").Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Type"))))
        ShowScreen(ShowScreenTypes.MainMenu)
    End Sub

    ''' <summary>
    ''' The collision check over the faces' fabs: a front fab already flagged does not keep the
    ''' later front fabs from being checked, so the one cut through the top hole is flagged too.
    ''' </summary>
    <Fact>
    Public Sub Collision_check_flags_a_later_fab_past_one_already_flagged()
        Const Cols As String = "FabID,Type,XPosition,YPosition,ZPosition,DrillDepth,C-Diameter,Width,Height,HasCollision"
        Const Types As String = "I,S,D,D,D,D,D,D,D,B"
        Dim Top As DataView = modAlnoviaUtils.CreateDataView(Cols, Types)
        Dim Front As DataView = modAlnoviaUtils.CreateDataView(Cols, Types)
        Top.Table.Rows.Add(1, "CIRCLE", 1, 10, 1, 0.5, 0.5, 0, 0, False)
        Front.Table.Rows.Add(2, "CIRCLE", 1, 30, 1, 0.5, 0.5, 0, 0, True)
        Front.Table.Rows.Add(3, "CIRCLE", 1, 10, 1, 0.5, 0.5, 0, 0, False)
        Dim None As DataView = modAlnoviaUtils.CreateDataView(Cols, Types)

        modFabFunctions.CheckFor3DCollisions(Top, Front, None, New DataView(None.Table))

        Assert.True(CBool(Front(1)("HasCollision")))
    End Sub

    ''' <summary>
    ''' A drill pattern on the front face spans its depth along X and its offsets along Z, from
    ''' its ZPosition.
    ''' </summary>
    <Fact>
    Public Sub Front_pattern_extents_run_along_Z_from_its_Z_position()
        Dim dv As DataView = modAlnoviaUtils.CreateDataView("Location,TYPE,XPosition,YPosition,ZPosition,DrillDepth,C-Diameter,Height,Width,PatternData", "S,S,D,D,D,D,D,D,D,S")
        dv.Table.Rows.Add("FRONT", "PATTERN", 2, 10, 1, 0.5, 0, 0, 0, "1|0.25")

        Dim Ext As DataView = modFabFunctions.GetExtremePoints(dv(0))

        Assert.Equal(1.5, CDbl(Ext(0)("MinX")), 3)
        Assert.Equal(1 - tool(2).DrillDia / 2, CDbl(Ext(0)("MinZ")), 3)
        Assert.Equal(2 + tool(2).DrillDia / 2, CDbl(Ext(0)("MaxZ")), 3)
    End Sub
End Class
