Imports System.IO
Imports System.Windows.Forms
Imports EvviVik
Imports EvviVik.modScreens

''' <summary>
''' Screen switching (modScreens.ShowScreen) as the operator drives it on the machine the fixture
''' started: the main menu's buttons, each screen's BACK and MENU buttons, and the FAB JOB steps.
''' Each test ends on the main menu.
''' </summary>
<Collection("Machine")>
Public Class NavigationTests
    Private ReadOnly Machine As MachineFixture

    Private Shared ReadOnly Property Main As frmMain
        Get
            Return EvviVik.My.MyProject.Forms.frmMain
        End Get
    End Property

    Public Sub New(ByVal Machine As MachineFixture)
        Me.Machine = Machine
        ' Buttons take clicks only when their form is shown.
        If Not Main.Visible Then Main.Show()
        ShowScreen(ShowScreenTypes.MainMenu)
    End Sub

    ''' <summary>Asserts that Screen is the current screen and its page the one on top.</summary>
    Private Shared Function Shown(ByVal Screen As ShowScreenTypes, ByVal ScreenClass As Type) As BaseUC
        Assert.Equal(Screen, CurScreen)
        Dim scr As BaseUC = ScreenList(Screen)
        Assert.IsType(ScreenClass, scr)
        Assert.Same(scr.CurTabPage, Main.C1TabCenter.SelectedTab)
        Return scr
    End Function

    Private Shared Sub AssertMainMenu()
        Assert.Equal(ShowScreenTypes.MainMenu, CurScreen)
        Assert.Same(Main.C1DockingTabPage2, Main.C1TabCenter.SelectedTab)
    End Sub

    Private Shared Function All(ByVal c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(k) (New Control() {k}).Concat(All(k)))
    End Function

    Private Shared Function BackButton(ByVal scr As Control) As ctlBackButton
        Return All(scr).OfType(Of ctlBackButton).Single
    End Function

    Private Shared Function MenuButton(ByVal scr As Control) As ctlMainMenuButton
        Return All(scr).OfType(Of ctlMainMenuButton).Single
    End Function

    ''' <summary>
    ''' Each main-menu button opens its screen; BACK and MENU on it return to the main menu (SYSTEM
    ''' SETTINGS hides both and leaves through EXIT). Model 4 opens on HOME AXIS, which is reached
    ''' again through MACHINE SETUP. No error or message is shown on the way.
    ''' </summary>
    <Fact>
    Public Sub Main_menu_buttons_open_their_screens_and_back_and_menu_return()
        Dim Seen As New List(Of String)
        Dim tmr As Timer = Dialogs.Prompts(Seen)
        Try
            Dim mm As ctlMainMenu = Main.ctlMainMenu1
            Dim Screens As New List(Of Tuple(Of Button, ShowScreenTypes, Type)) From {
                Tuple.Create(mm.btnFabJob, ShowScreenTypes.Fab1Job, GetType(ctlFab1JobSelect)),
                Tuple.Create(mm.btnMachineSetup, ShowScreenTypes.MachineSetupMenu, GetType(ctlMachineSetupMenu)),
                Tuple.Create(mm.btnDatabases, ShowScreenTypes.Databases, GetType(ctlDatabaseMenu)),
                Tuple.Create(mm.btnManualCutting, ShowScreenTypes.Manual, GetType(ctlManualCutting))}
            For Each s As Tuple(Of Button, ShowScreenTypes, Type) In Screens
                s.Item1.PerformClick()
                BackButton(Shown(s.Item2, s.Item3)).btnBack.PerformClick()
                AssertMainMenu()
                s.Item1.PerformClick()
                MenuButton(Shown(s.Item2, s.Item3)).btnMainMenu.PerformClick()
                AssertMainMenu()
            Next

            mm.btnSystemSettings.PerformClick()
            CType(Shown(ShowScreenTypes.SystemSettings, GetType(ctlSystemSettings)), ctlSystemSettings).btnExit.PerformClick()
            AssertMainMenu()

            mm.btnMachineSetup.PerformClick()
            CType(Shown(ShowScreenTypes.MachineSetupMenu, GetType(ctlMachineSetupMenu)), ctlMachineSetupMenu).btnHomeAxis.PerformClick()
            Dim home As BaseUC = Shown(ShowScreenTypes.HomeAxis, GetType(ctlHomeAxisLR))
            BackButton(home).btnBack.PerformClick()
            Shown(ShowScreenTypes.MachineSetupMenu, GetType(ctlMachineSetupMenu))
            CType(ScreenList(ShowScreenTypes.MachineSetupMenu), ctlMachineSetupMenu).btnHomeAxis.PerformClick()
            MenuButton(Shown(ShowScreenTypes.HomeAxis, GetType(ctlHomeAxisLR))).btnMainMenu.PerformClick()
            AssertMainMenu()

            ' MANUAL CUTTING and SYSTEM SETTINGS are disposed when left; every screen kept has its
            ' page and no other page is left behind.
            Assert.False(ScreenList.ContainsKey(ShowScreenTypes.Manual))
            Assert.False(ScreenList.ContainsKey(ShowScreenTypes.SystemSettings))
            Assert.Equal(ScreenList.Count + 1, Main.C1TabCenter.TabPages.Count)
            Assert.All(ScreenList.Values, Sub(scr) Assert.True(Main.C1TabCenter.TabPages.Contains(scr.CurTabPage)))
        Finally
            tmr.Dispose()
        End Try
        Assert.Empty(Seen)
    End Sub

    ''' <summary>
    ''' Each button of the DATABASES, MACHINE SETUP and CALIBRATION menus opens its screen, the
    ''' second time the same screen from the cache (LoadCustomScreenOptions reloads it); BACK on it
    ''' returns to the menu it came from, BACK on the menus to the menu above.
    ''' </summary>
    <Fact>
    Public Sub Sub_menu_buttons_open_their_screens_and_back_returns_to_the_menu()
        Dim Seen As New List(Of String)
        Dim tmr As Timer = Dialogs.Prompts(Seen)
        Try
            Main.ctlMainMenu1.btnDatabases.PerformClick()
            Dim db As ctlDatabaseMenu = CType(Shown(ShowScreenTypes.Databases, GetType(ctlDatabaseMenu)), ctlDatabaseMenu)
            SubScreens(ShowScreenTypes.Databases, {
                Tuple.Create(db.btnPartsLibrary, ShowScreenTypes.PartsLibrary, GetType(ctlPartsLibrary)),
                Tuple.Create(db.btnStockInventory, ShowScreenTypes.StockInventory, GetType(ctlStockInventory)),
                Tuple.Create(db.btnDropInventory, ShowScreenTypes.DropInventory, GetType(ctlDropInventory)),
                Tuple.Create(db.btnRacks, ShowScreenTypes.Racks, GetType(ctlRacks)),
                Tuple.Create(db.btnAcceptableParts, ShowScreenTypes.AcceptableParts, GetType(ctlAcceptableParts)),
                Tuple.Create(db.btnColorMenuSettings, ShowScreenTypes.ColorMenuSettings, GetType(ctlColorMenuSettings)),
                Tuple.Create(db.btnReports, ShowScreenTypes.Reports, GetType(ctlReportsNew))})
            MenuButton(db).btnMainMenu.PerformClick()
            AssertMainMenu()

            Main.ctlMainMenu1.btnMachineSetup.PerformClick()
            Dim ms As ctlMachineSetupMenu = CType(Shown(ShowScreenTypes.MachineSetupMenu, GetType(ctlMachineSetupMenu)), ctlMachineSetupMenu)
            SubScreens(ShowScreenTypes.MachineSetupMenu, {
                Tuple.Create(ms.btnJogAxis, ShowScreenTypes.JogAxis, GetType(ctlJogAxis)),
                Tuple.Create(ms.btnIOTesting, ShowScreenTypes.IOTesting, GetType(ctlIOTesting)),
                Tuple.Create(ms.btnAxisParameters, ShowScreenTypes.AxisParameters, GetType(ctlAxisParameter1)),
                Tuple.Create(ms.btnChangeSawBlade, ShowScreenTypes.ChangeSawBlade, GetType(ctlChangeSawBlade)),
                Tuple.Create(ms.btnSecurity, ShowScreenTypes.Security, GetType(ctlSecurity))})
            ms.btnCalibration.PerformClick()
            Dim cm As ctlCalibrationMenu = CType(Shown(ShowScreenTypes.CalibrationMenu, GetType(ctlCalibrationMenu)), ctlCalibrationMenu)
            SubScreens(ShowScreenTypes.CalibrationMenu, {
                Tuple.Create(cm.btnCalibratePusher, ShowScreenTypes.CalibratePusher, GetType(ctlCalibratePusher)),
                Tuple.Create(cm.btnCalibratePlunger, ShowScreenTypes.CalibratePlunger, GetType(ctlCalibratePlunger))})
            BackButton(cm).btnBack.PerformClick()
            Shown(ShowScreenTypes.MachineSetupMenu, GetType(ctlMachineSetupMenu))
            BackButton(ms).btnBack.PerformClick()
            AssertMainMenu()
        Finally
            tmr.Dispose()
        End Try
        Assert.Empty(Seen)
    End Sub

    Private Shared Sub SubScreens(ByVal Menu As ShowScreenTypes, ByVal Screens As Tuple(Of Button, ShowScreenTypes, Type)())
        Dim MenuClass As Type = ScreenList(Menu).GetType
        For Each s As Tuple(Of Button, ShowScreenTypes, Type) In Screens
            s.Item1.PerformClick()
            Dim scr As BaseUC = Shown(s.Item2, s.Item3)
            BackButton(scr).btnBack.PerformClick()
            Shown(Menu, MenuClass)
            ' Again, from the cache.
            s.Item1.PerformClick()
            Assert.Same(scr, Shown(s.Item2, s.Item3))
            BackButton(scr).btnBack.PerformClick()
            Shown(Menu, MenuClass)
        Next
    End Sub

    ''' <summary>
    ''' FAB JOB on an imported order (data/JOB.DAT): SELECT LIST opens its cut list, FAB LIST the
    ''' part groups to run, SELECT (no drills on model 4) the pull list of the optimised part and
    ''' NEXT the fab job with its patterns; BACK then retraces the steps to the main menu.
    ''' </summary>
    <Fact>
    Public Sub Fab_job_leads_through_its_steps_to_the_fab_job_and_back()
        Dim Fab6 As ctlFab6FabJob = WalkToFabJob(Machine, "WALKED")
        ' The first pattern: the part's three pieces from one stick.
        Assert.Equal("CUT LIST (WALKED)", Fab6.lblCutListName.Text)
        Assert.Equal({"60", "60", "60"}, Enumerable.Range(1, Fab6.fgPatternDetails.Rows.Count - 1).Select(Function(r) CStr(Fab6.fgPatternDetails(r, "LENGTH"))))

        Dim Seen As New List(Of String)
        Dim tmr As Timer = Dialogs.Prompts(Seen)
        Try
            For Each s As Tuple(Of ShowScreenTypes, Type) In {Tuple.Create(ShowScreenTypes.Fab5PullList, GetType(ctlFab5PullList)),
                                                              Tuple.Create(ShowScreenTypes.Fab3SelectPart, GetType(ctlFab3SelectPart)),
                                                              Tuple.Create(ShowScreenTypes.Fab2CutList, GetType(ctlFab2Cutlist)),
                                                              Tuple.Create(ShowScreenTypes.Fab1Job, GetType(ctlFab1JobSelect))}
                BackButton(ScreenList(CurScreen)).btnBack.PerformClick()
                Shown(s.Item1, s.Item2)
            Next
            BackButton(ScreenList(ShowScreenTypes.Fab1Job)).btnBack.PerformClick()
            AssertMainMenu()
        Finally
            tmr.Dispose()
        End Try
        Assert.Empty(Seen)
    End Sub

    ''' <summary>
    ''' The optimised pull list numbers the patterns longest stock first: two bars of 125 for the
    ''' 110 pieces are planned ahead of two of 210 for the 60s, and come out as patterns 3 and 4.
    ''' </summary>
    <Fact>
    Public Sub Optimised_patterns_are_numbered_longest_stock_first()
        For Each Length As Integer In {125, 210}
            Dim cmd As New SqlClient.SqlCommand("INSERT INTO Stock (PARTNAME, FINISH, LENGTH, QTY, RACKNAME, BINNO) VALUES (@Part, @Finish, @Length, @Qty, @Rack, @Bin)", modAlnoviaUtils.DataDB)
            cmd.Parameters.AddWithValue("@Part", "RENUM-1")
            cmd.Parameters.AddWithValue("@Finish", "WHITE")
            cmd.Parameters.AddWithValue("@Length", Length)
            cmd.Parameters.AddWithValue("@Qty", 10)
            cmd.Parameters.AddWithValue("@Rack", "A")
            cmd.Parameters.AddWithValue("@Bin", 3)
            cmd.ExecuteNonQuery()
        Next
        Try
            WalkToFabJob(Machine, "RENUMBERED", "R1,RENUM-1,WHITE,2,110,IN,JOB^FS1^FR1^^^HEAD^S1^0^,4471,C1,1" & vbCrLf &
                                                "R2,RENUM-1,WHITE,6,60,IN,JOB^FS1^FR1^^^HEAD^S2^0^,4471,C1,1" & vbCrLf, "RENUM-1")
            Assert.Equal({"1 210", "2 210", "3 125", "4 125"}, GetParamDataView("SELECT PatternNumber, PatternLength FROM Patterns WHERE OrderID = @p0 ORDER BY PatternNumber", modTPSGlobals.FabRun.OrderID).Cast(Of DataRowView).Select(Function(r) r("PatternNumber") & " " & r("PatternLength")))
        Finally
            ShowScreen(ShowScreenTypes.MainMenu)
        End Try
    End Sub

    ''' <summary>
    ''' With optimizing off (SystemSettings' Optimize), the pull list puts the part's pieces on one
    ''' stick while they fit: the three 60 pieces make the first pattern, each one piece, and one bar
    ''' is pulled.
    ''' </summary>
    <Fact>
    Public Sub Without_optimizing_the_pieces_that_fit_share_one_stick()
        UpdateTests.SetSetting("Optimize", False)
        Try
            Dim Fab6 As ctlFab6FabJob = WalkToFabJob(Machine, "UNOPTIMIZED")
            Assert.Equal({"60", "60", "60"}, Enumerable.Range(1, Fab6.fgPatternDetails.Rows.Count - 1).Select(Function(r) CStr(Fab6.fgPatternDetails(r, "LENGTH"))))
            Assert.Equal({1, 1, 1}, GetParamDataView("SELECT QTY FROM PatternDetails WHERE OrderID = @p0", modTPSGlobals.FabRun.OrderID).Cast(Of DataRowView).Select(Function(r) CInt(r("QTY"))))
            Assert.Equal(1, CInt(GetParamDataView("SELECT QTY FROM PullList WHERE OrderID = @p0", modTPSGlobals.FabRun.OrderID).Cast(Of DataRowView).Single()("QTY")))
        Finally
            UpdateTests.SetSetting("Optimize", True)
            PID_TPS.Load_Defaults()
            ShowScreen(ShowScreenTypes.MainMenu)
        End Try
    End Sub

    ''' <summary>
    ''' Walks FAB JOB from the main menu on order sName imported from data/JOB.DAT (or from the job
    ''' file lines sLines) to the fab job of its part sPart, answering no prompt on the way, and
    ''' returns the fab job screen.
    ''' </summary>
    Friend Shared Function WalkToFabJob(ByVal Machine As MachineFixture, ByVal sName As String, Optional ByVal sLines As String = Nothing, Optional ByVal sPart As String = "TEST-200") As ctlFab6FabJob
        If Not Main.Visible Then Main.Show()
        ShowScreen(ShowScreenTypes.MainMenu)
        Dim sFile As String = Path.Combine(Machine.Folder, sName & ".DAT")
        If sLines Is Nothing Then
            File.Copy(Path.Combine(Machine.Root, "EvviVik", "tests", "data", "JOB.DAT"), sFile)
        Else
            File.WriteAllText(sFile, sLines)
        End If

        Main.ctlMainMenu1.btnFabJob.PerformClick()
        Dim Fab1 As ctlFab1JobSelect = CType(Shown(ShowScreenTypes.Fab1Job, GetType(ctlFab1JobSelect)), ctlFab1JobSelect)
        Dialogs.Answer("Open", sFile)
        Fab1.btnMergeList.PerformClick()

        Dim Seen As New List(Of String)
        Dim tmr As Timer = Dialogs.Prompts(Seen)
        Try
            Dim fg1 As C1.Win.C1FlexGrid.C1FlexGrid = CType(Fab1.Controls.Find("fg1", True)(0), C1.Win.C1FlexGrid.C1FlexGrid)
            fg1.Select(Enumerable.Range(1, fg1.Rows.Count - 1).Single(Function(r) CStr(fg1(r, "NAME")) = sName), 1)
            Fab1.btnSelectList.PerformClick()
            Dim Fab2 As ctlFab2Cutlist = CType(Shown(ShowScreenTypes.Fab2CutList, GetType(ctlFab2Cutlist)), ctlFab2Cutlist)
            Assert.Equal(sName, FabRun.OrderName)

            Fab2.btnFabList.PerformClick()
            Dim Fab3 As ctlFab3SelectPart = CType(Shown(ShowScreenTypes.Fab3SelectPart, GetType(ctlFab3SelectPart)), ctlFab3SelectPart)
            Dim Part As DataGridViewRow = Fab3.dgvParts.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells("NAME").Value) = sPart)
            Fab3.dgvParts.CurrentCell = Part.Cells("NAME")
            Fab3.btnSelect.PerformClick()
            Assert.Equal(sPart, FabRun.PartName)

            Dim Fab5 As ctlFab5PullList = CType(Shown(ShowScreenTypes.Fab5PullList, GetType(ctlFab5PullList)), ctlFab5PullList)
            Assert.NotEqual(0, Fab5.dgvPullList.Rows.Count)
            Fab5.btnNext.PerformClick()
            Return CType(Shown(ShowScreenTypes.Fab6FabJob, GetType(ctlFab6FabJob)), ctlFab6FabJob)
        Finally
            tmr.Dispose()
            Assert.Empty(Seen)
        End Try
    End Function

    ''' <summary>
    ''' The HOME AXIS screen, shown again from the cache, shows the axes' homing as it is now: the
    ''' pusher homed from JOG AXIS in between reads HOMED.
    ''' </summary>
    <Fact>
    Public Sub Home_axis_shown_again_shows_an_axis_homed_elsewhere()
        Dim Seen As New List(Of String)
        Dim tmr As Timer = Dialogs.Prompts(Seen)
        Try
            Main.ctlMainMenu1.btnMachineSetup.PerformClick()
            Dim ms As ctlMachineSetupMenu = CType(Shown(ShowScreenTypes.MachineSetupMenu, GetType(ctlMachineSetupMenu)), ctlMachineSetupMenu)
            ms.btnHomeAxis.PerformClick()
            Dim home As ctlHomeAxisLR = CType(Shown(ShowScreenTypes.HomeAxis, GetType(ctlHomeAxisLR)), ctlHomeAxisLR)
            BackButton(home).btnBack.PerformClick()

            ms.btnJogAxis.PerformClick()
            Dim jog As ctlJogAxis = CType(Shown(ShowScreenTypes.JogAxis, GetType(ctlJogAxis)), ctlJogAxis)
            jog.cboAxis.SelectedItem = "PUSHER"
            jog.btnHome.PerformClick()
            Assert.Equal("Complete", modFabFunctions.aHomeStatus(YASKAWA.mPusher))
            BackButton(jog).btnBack.PerformClick()

            ms.btnHomeAxis.PerformClick()
            Assert.Same(home, Shown(ShowScreenTypes.HomeAxis, GetType(ctlHomeAxisLR)))
            Assert.Contains("PUSHER - HOMED", home.lstAxes.Items.Cast(Of String))
            MenuButton(home).btnMainMenu.PerformClick()
        Finally
            tmr.Dispose()
        End Try
        Assert.Empty(Seen)
    End Sub

    ''' <summary>
    ''' Touching the main menu's tab of the main window's docking tab, where the operator's finger
    ''' may land, does not switch screens: screens change only through their buttons, so CurScreen
    ''' and the back stack follow what is shown.
    ''' </summary>
    <Fact>
    Public Sub Touching_the_tab_strip_does_not_switch_the_screen()
        Main.ctlMainMenu1.btnFabJob.PerformClick()
        Dim Fab1 As BaseUC = Shown(ShowScreenTypes.Fab1Job, GetType(ctlFab1JobSelect))
        Dim r As Drawing.Rectangle = Main.C1TabCenter.GetTabRect(Main.C1TabCenter.TabPages.IndexOf(Main.C1DockingTabPage2))
        GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(
            Main.C1TabCenter, {New MouseEventArgs(MouseButtons.Left, 1, r.X + r.Width \ 2, r.Y + r.Height \ 2, 0)})
        Assert.Same(Fab1, Shown(ShowScreenTypes.Fab1Job, GetType(ctlFab1JobSelect)))
        MenuButton(Fab1).btnMainMenu.PerformClick()
        AssertMainMenu()
    End Sub
End Class
