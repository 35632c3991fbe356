Imports System.IO
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports C1.Win.C1FlexGrid
Imports EvviVik
Imports EvviVik.modScreens

''' <summary>
''' The job list (FAB JOB, ctlFab1JobSelect) and the cut list (ctlFab2Cutlist) on the machine the
''' fixture started: model 4 of maker TEST, so MERGE LIST imports a *.DAT job file through
''' DefaultMerge. A test that needs an order imports data/JOB.DAT under an order name of its own
''' (the order takes the file's name); each goes back to the main menu at the end.
''' </summary>
<Collection("Machine")>
Public Class JobListTests
    Private ReadOnly Machine As MachineFixture

    Public Sub New(ByVal Machine As MachineFixture)
        Me.Machine = Machine
    End Sub

    Private Shared Function Rows(ByVal sQuery As String, ByVal ParamArray Values() As Object) As DataRowCollection
        Dim cmd As New SqlCommand(sQuery, modAlnoviaUtils.DataDB)
        For i As Integer = 0 To Values.Length - 1
            cmd.Parameters.AddWithValue("@p" & i.ToString, Values(i))
        Next
        Dim dt As New DataTable
        Using da As New SqlDataAdapter(cmd)
            da.Fill(dt)
        End Using
        Return dt.Rows
    End Function

    ''' <summary>
    ''' The FAB JOB screen, shown as the main menu's button shows it, on the main window, which the
    ''' program shows once its start is done (buttons take clicks only when shown).
    ''' </summary>
    Private Shared Function JobList() As ctlFab1JobSelect
        ShowScreen(ShowScreenTypes.Fab1Job)
        If Not ScreenList(ShowScreenTypes.Fab1Job).FindForm.Visible Then ScreenList(ShowScreenTypes.Fab1Job).FindForm.Show()
        Return CType(ScreenList(ShowScreenTypes.Fab1Job), ctlFab1JobSelect)
    End Function

    Private Shared Function Grid(ByVal scr As Control, ByVal sName As String) As C1FlexGrid
        Return CType(scr.Controls.Find(sName, True)(0), C1FlexGrid)
    End Function

    ''' <summary>
    ''' MERGE LIST with a job file of data/ copied to a file named after the order, picked in the
    ''' file dialog.
    ''' </summary>
    Private Sub Merge(ByVal sOrder As String, ByVal sData As String)
        Dim sFile As String = Path.Combine(Machine.Folder, sOrder & ".DAT")
        File.Copy(Path.Combine(Machine.Root, "EvviVik", "tests", "data", sData), sFile)
        Dialogs.Answer("Open", sFile)
        JobList().btnMergeList.PerformClick()
    End Sub

    ''' <summary>MERGE LIST with data/JOB.DAT; returns the new order's key.</summary>
    Private Function Import(ByVal sOrder As String) As Integer
        Merge(sOrder, "JOB.DAT")
        Return CInt(Rows("SELECT PKey FROM Orders WHERE NAME = @p0", sOrder)(0)("PKey"))
    End Function

    ''' <summary>Types a value into a cell of a grid (a DataGridView underneath), as the operator does.</summary>
    Private Shared Sub TypeIn(ByVal dgv As DataGridView, ByVal iRow As Integer, ByVal sField As String, ByVal sValue As String)
        dgv.CurrentCell = dgv.Rows(iRow).Cells(dgv.Columns.Cast(Of DataGridViewColumn).First(Function(c) c.DataPropertyName = sField).Index)
        dgv.BeginEdit(True)
        dgv.EditingControl.Text = sValue
        dgv.NotifyCurrentCellDirty(True)
        dgv.EndEdit()
    End Sub

    ''' <summary>Puts the list's cursor on the order, as a click on its row does.</summary>
    Private Shared Sub SelectOrder(ByVal scr As ctlFab1JobSelect, ByVal OrderID As Integer)
        Dim fg As C1FlexGrid = Grid(scr, "fg1")
        For r As Integer = 1 To fg.Rows.Count - 1
            If CInt(fg(r, "PKey")) = OrderID Then
                fg.Select(r, 1)
                Exit Sub
            End If
        Next
        Throw New Xunit.Sdk.XunitException("Order " & OrderID & " is not listed.")
    End Sub

    ''' <summary>
    ''' The file's three lines become one order with four cut rows (the X-marked operations of the
    ''' first line go to a "Fab Only" copy of it; the second line has no fab fields) and four fab
    ''' rows, each linked to its cut row; the list shows the order.
    ''' </summary>
    <Fact>
    Public Sub Merge_list_imports_the_job_file()
        Dim OrderID As Integer = Import("MERGED")
        Dim fg As C1FlexGrid = Grid(JobList(), "fg1")
        Assert.Contains("MERGED", Enumerable.Range(1, fg.Rows.Count - 1).Select(Function(r) CStr(fg(r, "NAME"))))

        Dim Cuts As DataRowCollection = Rows("SELECT * FROM Cutlist WHERE OrderID = @p0 ORDER BY PKey", OrderID)
        Assert.Equal({"TEST-100 2 48 A", "TEST-100 2 48 Fab Only", "TEST-200 3 60 A", "TEST-100 1 36 B"},
                     Cuts.Cast(Of DataRow).Select(Function(c) c("NAME") & " " & c("QTY") & " " & c("LENGTH") & " " & c("BATCH")))
        Assert.Equal("S1_4471", Cuts(0)("BIN_INFO"))
        Assert.Equal(3.25F, Cuts(0)("PartHeight"))

        ' Fab rows by Y: each on the cut row it belongs to, the X-marked ones without their X.
        Dim Fabs As DataRowCollection = Rows("SELECT * FROM FabData WHERE OrderID = @p0 ORDER BY YLocation", OrderID)
        Assert.Equal({"10 TOP DRILL-0.250 " & Cuts(0)("PKey"), "12 TOP DRILL-0.375 " & Cuts(3)("PKey"), "20 FRONT DRILL-0.250 " & Cuts(1)("PKey"), "30 FRONT DRILL-0.250 " & Cuts(1)("PKey")},
                     Fabs.Cast(Of DataRow).Select(Function(f) f("YLocation") & " " & f("FabLocation") & " " & f("Tool") & " " & f("CutListID")))
        ' The circle's pattern fields.
        Assert.Equal("0.5 P1 30", Fabs(3)("Diameter") & " " & Fabs(3)("PatternData") & " " & Fabs(3)("CenterY"))
        ShowScreen(ShowScreenTypes.MainMenu)
    End Sub

    ''' <summary>
    ''' A circle smaller than the tool that is to cut it stops the import with a message, and the
    ''' order row already written is taken back: nothing of the file is left.
    ''' </summary>
    <Fact>
    Public Sub A_circle_smaller_than_its_tool_stops_the_import()
        Dialogs.Answer("OK")
        Merge("SMALLCIRCLE", "CIRCLE.DAT")

        Assert.Equal(0, Rows("SELECT PKey FROM Orders WHERE NAME = 'SMALLCIRCLE'").Count)
        Assert.Equal(0, Rows("SELECT PKey FROM Cutlist WHERE OrderName = 'SMALLCIRCLE'").Count)
        ShowScreen(ShowScreenTypes.MainMenu)
    End Sub

    ''' <summary>
    ''' A line that ends after its length (five fields) stops the import with the error it raises,
    ''' and the order row the first line wrote is taken back.
    ''' </summary>
    <Fact>
    Public Sub A_line_cut_short_stops_the_import_and_takes_the_order_back()
        Dim sFile As String = Path.Combine(Machine.Folder, "SHORTLINE.DAT")
        File.WriteAllText(sFile, "P100-2,TEST-200,WHITE,3,60,IN,JOB^FS1^FR2^^^SILL^S2^0^,4472,C1,2" & vbCrLf & "P100-3,TEST-200,WHITE,1,36" & vbCrLf)
        Dialogs.Answer("OK")
        Dialogs.Answer("Open", sFile)
        JobList().btnMergeList.PerformClick()

        Assert.Equal(0, Rows("SELECT PKey FROM Orders WHERE NAME = 'SHORTLINE'").Count)
        ShowScreen(ShowScreenTypes.MainMenu)
    End Sub

    ''' <summary>
    ''' With the color menu on, SELECT LIST looks the order's parts up in ColorMenu, where a part
    ''' name may hold an apostrophe (a feet mark); none matches this order's, so the cut list opens.
    ''' </summary>
    <Fact>
    Public Sub Select_list_with_the_color_menu_reads_a_part_name_with_an_apostrophe()
        Dim OrderID As Integer = Import("COLORMENU")
        Rows("INSERT INTO ColorMenu (PartName, Finish) VALUES (@p0, @p1)", "TEST-100 3'", "WHITE")
        bUseColorMenu = True
        Dim Seen As New List(Of String)
        Dim tmr As Timer = Dialogs.Prompts(Seen)
        Try
            Dim scr As ctlFab1JobSelect = JobList()
            SelectOrder(scr, OrderID)
            scr.btnSelectList.PerformClick()
        Finally
            tmr.Dispose()
            bUseColorMenu = False
            PID_TPS.Update_defaults()
            Rows("DELETE FROM ColorMenu WHERE PartName = @p0", "TEST-100 3'")
        End Try

        Assert.Empty(Seen)
        Assert.Equal(ShowScreenTypes.Fab2CutList, CurScreen)
        ShowScreen(ShowScreenTypes.MainMenu)
    End Sub

    ''' <summary>
    ''' CREATE LIST makes an empty custom order and opens its cut list, where a cut typed into the
    ''' new row gets the order and the defaults of a new row, and is saved on the way out.
    ''' </summary>
    <Fact>
    Public Sub Create_list_adds_a_custom_order_to_type_cuts_into()
        Dialogs.Answer("OK", "CREATED")
        JobList().btnCreateList.PerformClick()

        Dim Order As DataRow = Rows("SELECT * FROM Orders WHERE NAME = 'CREATED'")(0)
        Assert.True(CBool(Order("IsCustom")))
        Assert.Equal(ShowScreenTypes.Fab2CutList, CurScreen)
        Dim cut As ctlFab2Cutlist = CType(ScreenList(ShowScreenTypes.Fab2CutList), ctlFab2Cutlist)
        Dim dgv As DataGridView = Grid(cut, "fgCutList")
        TypeIn(dgv, dgv.NewRowIndex, "NAME", "TEST-100")
        TypeIn(dgv, 0, "LENGTH", "30")
        Dialogs.Answer("Yes")
        cut.ctlMainMenuButton1.btnMainMenu.PerformClick()

        Dim Cuts As DataRowCollection = Rows("SELECT * FROM Cutlist WHERE OrderID = @p0", Order("PKey"))
        Assert.Equal(1, Cuts.Count)
        Assert.Equal("TEST-100 30 1 0 1 CREATED", Cuts(0)("NAME") & " " & Cuts(0)("LENGTH") & " " & Cuts(0)("QTY") & " " & Cuts(0)("QTY_CUT") & " " & Cuts(0)("STICKID") & " " & Cuts(0)("OrderName"))
    End Sub

    <Fact>
    Public Sub Rename_renames_the_order_and_its_cut_rows()
        Dim OrderID As Integer = Import("TORENAME")
        Dim scr As ctlFab1JobSelect = JobList()
        SelectOrder(scr, OrderID)
        Dialogs.Answer("OK", "RENAMED")
        scr.btnRename.PerformClick()

        Assert.Equal("RENAMED", Rows("SELECT NAME FROM Orders WHERE PKey = @p0", OrderID)(0)("NAME"))
        Assert.Equal(0, Rows("SELECT PKey FROM Cutlist WHERE OrderID = @p0 AND OrderName <> 'RENAMED'", OrderID).Count)
        ShowScreen(ShowScreenTypes.MainMenu)
    End Sub

    ''' <summary>
    ''' FAB JOB on an EVLETIA machine first looks for cancelled orders; a machine with no UMID yet
    ''' is given one there, saved in its SystemSettings row so the next start keeps it.
    ''' </summary>
    <Fact>
    Public Sub Fab_job_on_an_EVLETIA_machine_saves_its_new_UMID()
        UpdateTests.SetSetting("UMID", DBNull.Value)
        modTPSGlobals.UMID = ""
        modTPSGlobals.Mfg = "EVLETIA"
        modTPSGlobals.NetAddress = ""
        ' With no PrideLix database here the check says so (once) and goes on.
        Dim tmr As Timer = Dialogs.Prompts(New List(Of String))
        Try
            UpdateTests.MainMenu().btnFabJob.PerformClick()
        Finally
            tmr.Dispose()
            PID_TPS.Load_Defaults()
        End Try

        Dim sUMID As String = modAlnoviaUtils.NullCheckStr(Rows("SELECT UMID FROM SystemSettings WHERE MachineNumber = @p0", CInt(modTPSGlobals.RhinoVersion))(0)("UMID"))
        Assert.True(Guid.TryParse(sUMID, Nothing))
        Assert.Equal(sUMID, modTPSGlobals.UMID)
        ShowScreen(ShowScreenTypes.MainMenu)
    End Sub

    <Fact>
    Public Sub Delete_removes_the_order_with_its_cut_and_fab_rows()
        Dim OrderID As Integer = Import("TODELETE")
        Dim scr As ctlFab1JobSelect = JobList()
        SelectOrder(scr, OrderID)
        Dialogs.Answer("Yes")
        scr.btnDelete.PerformClick()

        Assert.Equal(0, Rows("SELECT PKey FROM Orders WHERE PKey = @p0", OrderID).Count)
        Assert.Equal(0, Rows("SELECT PKey FROM Cutlist WHERE OrderID = @p0", OrderID).Count)
        Assert.Equal(0, Rows("SELECT PKey FROM FabData WHERE OrderID = @p0", OrderID).Count)
        ShowScreen(ShowScreenTypes.MainMenu)
    End Sub

    <Fact>
    Public Sub Mark_as_complete_completes_the_order_and_its_cuts()
        Dim OrderID As Integer = Import("TOCOMPLETE")
        Dim scr As ctlFab1JobSelect = JobList()
        SelectOrder(scr, OrderID)
        scr.btnMarkComplete.PerformClick()

        Assert.True(CBool(Rows("SELECT IsComplete FROM Orders WHERE PKey = @p0", OrderID)(0)("IsComplete")))
        Assert.Equal(0, Rows("SELECT PKey FROM Cutlist WHERE OrderID = @p0 AND QTY_CUT <> QTY", OrderID).Count)
        ShowScreen(ShowScreenTypes.MainMenu)
    End Sub

    ''' <summary>
    ''' SELECT LIST opens the order's cut list; a quantity typed into the grid is saved when the
    ''' operator leaves through MENU and answers Yes, and the cut list shows it when opened again.
    ''' </summary>
    <Fact>
    Public Sub Cut_list_edits_are_saved_and_read_back()
        Dim OrderID As Integer = Import("EDITED")
        Dim scr As ctlFab1JobSelect = JobList()
        SelectOrder(scr, OrderID)
        scr.btnSelectList.PerformClick()
        Assert.Equal(ShowScreenTypes.Fab2CutList, CurScreen)

        Dim cut As ctlFab2Cutlist = CType(ScreenList(ShowScreenTypes.Fab2CutList), ctlFab2Cutlist)
        Dim dgv As DataGridView = Grid(cut, "fgCutList")
        TypeIn(dgv, dgv.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(CType(r.DataBoundItem, DataRowView)("NAME")) = "TEST-200").Index, "QTY", "5")
        Dialogs.Answer("Yes")
        cut.ctlMainMenuButton1.btnMainMenu.PerformClick()

        Assert.Equal(5, Rows("SELECT QTY FROM Cutlist WHERE OrderID = @p0 AND NAME = 'TEST-200'", OrderID)(0)("QTY"))
        scr = JobList()
        SelectOrder(scr, OrderID)
        scr.btnSelectList.PerformClick()
        Dim fg As C1FlexGrid = Grid(cut, "fgCutList")
        Assert.Equal(5, Enumerable.Range(1, fg.Rows.Count - 1).Where(Function(r) CStr(fg(r, "NAME")) = "TEST-200").Select(Function(r) CInt(fg(r, "QTY"))).Single)
        ShowScreen(ShowScreenTypes.MainMenu)
    End Sub

    ''' <summary>
    ''' ESTIMATE RUN TIME optimises the order's cuts and prices each step from the fab log of past
    ''' jobs (here one stick's log: load, trim, a drill, a circle and two cuts, Gap seconds apart);
    ''' the total lands in Orders.EstimatedRunTime. Gaps of 45 seconds or more are no pusher travel,
    ''' and a log with none prices the pusher's moves at nothing.
    ''' </summary>
    <Theory>
    <InlineData(3)>
    <InlineData(50)>
    Public Sub Estimate_run_time_writes_the_estimate(ByVal Gap As Integer)
        Dim Log As Object()() = {
            New Object() {295, "Load Stick", DBNull.Value, DBNull.Value, DBNull.Value, DBNull.Value, DBNull.Value, 30},
            New Object() {294.5, "TRIM", DBNull.Value, 90, DBNull.Value, DBNull.Value, DBNull.Value, 4},
            New Object() {280.25, "DRILL", "TOP", DBNull.Value, 1, 0.25, DBNull.Value, 2},
            New Object() {262.25, "CIRCLE", "FRONT", DBNull.Value, 1, 0.25, 0.5, 4},
            New Object() {246.25, "CUT", DBNull.Value, 90, DBNull.Value, DBNull.Value, DBNull.Value, 5},
            New Object() {197.5, "CUT", DBNull.Value, 45, DBNull.Value, DBNull.Value, DBNull.Value, 6}}
        Rows("DELETE FROM FabLog")
        Dim Start As Date = #1/5/2026 10:00:00 AM#
        For Each v As Object() In Log
            Dim Taken As TimeSpan = TimeSpan.FromSeconds(CInt(v(7)))
            Rows("INSERT INTO FabLog ([Pusher Position], Type, Location, Angle, DrillDepth, [T-Diameter], [C-Diameter], IsComplete, StartTime, EndTime, TimeTaken, JobName) " &
                 "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, 1, @p7, @p8, @p9, 'PAST JOB')", v(0), v(1), v(2), v(3), v(4), v(5), v(6), Start.ToString("MM/dd/yyyy HH:mm:ss"), (Start + Taken).ToString("MM/dd/yyyy HH:mm:ss"), Taken)
            Start += Taken + TimeSpan.FromSeconds(Gap)
        Next
        Dim OrderID As Integer = Import("ESTIMATED" & Gap)
        Dim scr As ctlFab1JobSelect = JobList()
        SelectOrder(scr, OrderID)
        Dim Seen As New List(Of String)
        Dim tmr As Timer = Dialogs.Prompts(Seen)
        scr.btnRunTime.PerformClick()

        ' The estimate runs on a thread of its own on the program's one connection; the screen's
        ' timer shows its progress and enables the button again when it is done.
        Dim Until As Date = Now.AddSeconds(60)
        Do Until scr.btnRunTime.Enabled Or Now > Until
            Application.DoEvents()
            Threading.Thread.Sleep(100)
        Loop
        tmr.Dispose()
        Assert.Empty(Seen)
        Assert.Matches("^\d\d:\d\d:\d\d$", CStr(Rows("SELECT EstimatedRunTime FROM Orders WHERE PKey = @p0", OrderID)(0)("EstimatedRunTime")))
        ShowScreen(ShowScreenTypes.MainMenu)
    End Sub
End Class
