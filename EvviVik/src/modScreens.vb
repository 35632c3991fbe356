' Holds the main form's shared state and switches its screens, each of which is a control cached
' in ScreenList and hosted on its own tab page in frmMain.C1TabCenter. ShowScreen builds a screen
' on its first visit, reloads it through LoadCustomScreenOptions on later visits, and records each
' shown screen in ScreenStack so that Back can return along that path. DisposeScreen, or
' ShowScreen's bDisposeScreen flag, drops a cached screen so that the next visit builds it again.
' The grid helpers commit, bind, add and delete rows of DataGridViews bound to DataTables, and
' GetParamDataView fills views from parameterized queries. The remaining helpers convert twips to
' pixels, style toggle switches, search control trees and turn motor keys into display names.
Imports C1.Win.C1FlexGrid
Imports JCS
Module modScreens

    Public CurrentCtlSystemSettings As ctlSystemSettings
    Public CurctlDatabaseMenu As ctlDatabaseMenu
    Public CurCtlFABTest As ctlFABTest


    Public Enum DisplayMode
        Normal
        InsertMode
        EditMode
    End Enum

    Public Enum ScrollDirection
        ScrollUp
        ScrollDown
    End Enum


    Public ActiveScreen As ScreenProps
    Public IsMasterScreen As Boolean
    Public AllowRePos As Boolean
    Public ScreenCurField As Int32
    Public bWorking As Boolean = False
    Public bCancelAfterEdit As Boolean
    Public FlexGridCopy(,) As String

    Public bSelectingTab As Boolean = False
    Public bIgnoreZoomExtents As Boolean = False
    Public bLoadingData As Boolean
    Public ReturnKeyStr As String

    '/* DATAVIEWS
    Public DVCP As DataView = Nothing
    Public DVEPP As DataView = Nothing
    Public DVCPByName As DataView = Nothing
    Public DVCOLORS As DataView = Nothing
    Public DVCOLORSID As DataView = Nothing
    Public DVCOLORSDESC As DataView = Nothing
    Public DVVertLists As DataView = Nothing

    Public DVExtruPricing As DataView = Nothing
    Public DVGlassPricing As DataView = Nothing
    Public DVPartPricing As DataView = Nothing
    Public DVFABPricing As DataView = Nothing
    Public DVCMPMatrix As DataView = Nothing
    Public DVScreens As DataView = Nothing
    Public DVScreens2 As DataView = Nothing
    Public DVScreensOther As DataView = Nothing

    Public CurctlFab1JobSelect As ctlFab1JobSelect
    Public CurctlFab2Cutlist As ctlFab2Cutlist
    Public CurctlFab3SelectPart As ctlFab3SelectPart
    Public CurctlFab4LoadTools As ctlFab4LoadTools
    Public CurctlFab4LoadToolsNew As ctlFab4LoadToolsNew
    Public CurCtlFab5PullList As ctlFab5PullList
    Public CurctlFab6FabJob As ctlFab6FabJob
    Public CurctlAcceptableParts As ctlAcceptableParts
    Public CurctlDropInventory As ctlDropInventory
    Public CurctlStockinventory As ctlStockInventory
    Public CurctlPartsLibrary As ctlPartsLibrary
    Public CurctlToolLibrary As ctlToolLibrary
    Public CurctlChuckLibrary As ctlChuckLibrary
    Public CurctlRacks As ctlRacks
    Public CurctlManualCutting As ctlManualCutting
    Public CurctlManualCuttingStop As ctlManualCuttingStop
    Public CurctlManualnotcher As ctlManualnotcher

    Public CurctlIOTesting As ctlIOTesting
    Public CurctlReports As ctlReportsNew
    Public CurctlJogAxis As ctlJogAxis
    Public CurctlCalibrateDrills As ctlCalibrateDrills
    Public CurctlCalibratePusher As ctlCalibratePusher

    Public CurctlJogAxis1400 As ctlJogAxis1400
    Public CurctlIOTesting1400 As ctlIOTesting1400
    Public CurctlFab4LoadTools1400 As ctlFab4LoadTools1Spindle
    Public IgnoreCarriageReturn As Boolean
    Public CurctlMergeFormat As ctlMergeFormat
    Public CurctlRecut As ctlRecut
    Public CurctlMainMenu As ctlMainMenu
    Public CurctlHomeMultithreading As ctlHomeMultiThreading
    Public CurctlColorMenuSettings As ctlColorMenuSettings
    Public CurctlColorMenu As ctlColorMenu
    Public CurctlCalibrateSaw As ctlCalibrateSaw
    Public CurctlNotcherSettings As ctlNotcherSettings
    ''' <summary>
    ''' Set True by ShowScreen once it starts loading a screen, and reset on each of its later
    ''' exits, including the early return for a screen that is already current.
    ''' </summary>
    Public bLoadingScreen As Boolean



    Public bStartingProgram As Boolean
    Public bCadShopDrawings As Boolean
    Public LeftPanDefaultSize As Int32
    Public RightPanDefaultSize As Int32

    Public sCurrentUser As String

    Public DVKeyWords As DataView
    Public PartToAdd As String
    Public PartToAddBatch As String
    Public PartToAddFinish As String

#Region "New Screen Swapping Functions"
    ''' <summary>
    ''' Type of the screen whose tab was last made current. It starts at MainMenu, which is shown on
    ''' a fixed page of frmMain and never gets an entry in ScreenList.
    ''' </summary>
    Public CurScreen As ShowScreenTypes = ShowScreenTypes.MainMenu
    ''' <summary>
    ''' One cached control per screen type. An entry lasts from the first visit until the screen is
    ''' disposed, so later visits reuse the same control and its state.
    ''' </summary>
    Public ScreenList As New Dictionary(Of ShowScreenTypes, BaseUC)
    ''' <summary>
    ''' Navigation history, newest on top. Showing MainMenu clears the stack and pushes only
    ''' MainMenu, so later screens pile up above it.
    ''' </summary>
    Public ScreenStack As New Stack(Of ShowScreenTypes)

    ''' <summary>
    ''' SwitchTab False builds or refreshes a screen without showing its tab, pushing it or making
    ''' it CurScreen. bDisposeScreen first destroys the screen being left. bUpdateScreendata False
    ''' skips the reload of a cached screen.
    ''' </summary>
    Public Sub ShowScreen(ShowScrnType As ShowScreenTypes, Optional SwitchTab As Boolean = True, Optional ByRef bDisposeScreen As Boolean = False, Optional bUpdateScreendata As Boolean = True)

        ' Resume Next in the handler reports a failing statement and then continues with the next
        ' one, so the cursor and bLoadingScreen resets further down still run after an error.
        On Error GoTo ErrHand
        Dim bNew = False

        ' These two steps run before any other check, so every call clears FabCancel and stops the
        ' oilers, even one that ends without changing screens.
        FabCancel = False
        StopAllOilers()

        ' Frees the screen being left: its tab page is removed, the control is disposed and its
        ' cache entry is deleted. The stack top is popped only if it is that screen, so a
        ' following Back goes to the screen below it.
        If bDisposeScreen Then
            If ScreenList.ContainsKey(CurScreen) AndAlso ScreenList(CurScreen) IsNot Nothing Then
                If ScreenList(CurScreen).CurTabPage IsNot Nothing Then
                    frmMain.C1TabCenter.TabPages.Remove(ScreenList(CurScreen).CurTabPage)
                End If
                ScreenList(CurScreen).Dispose()
                ScreenList(CurScreen) = Nothing
                ScreenList.Remove(CurScreen)
            End If
            If ScreenStack.Peek = CurScreen Then ScreenStack.Pop()
        End If

        ' Back is a navigation command, not a screen. Example, stack top first: with [Reports,
        ' Databases, MainMenu], Reports is popped and Databases is shown. With [Reports,
        ' MainMenu], Reports is popped and MainMenu is shown, which resets the stack to
        ' [MainMenu].
        If ShowScrnType = ShowScreenTypes.Back Then
            ' A Stack enumerates from its top, so ElementAtOrDefault(1) is the entry just below
            ' the current screen.
            If (ScreenStack.Count = 1) OrElse (ScreenStack.ElementAtOrDefault(1) = ShowScreenTypes.MainMenu) Then
                If ScreenStack.Count > 1 Then
                    ScreenStack.Pop()
                End If
                ShowScreen(ShowScreenTypes.MainMenu)
            Else
                ScreenStack.Pop()
                ' The target is now the stack top, so the recursive call does not push it a second
                ' time, and it does not return early because CurScreen still names the popped
                ' screen.
                ShowScreen(ScreenStack.Peek)
            End If
            Return
        End If

        ' This screen type has no control, so the call ends before the cursor or bLoadingScreen is
        ' touched.
        If Not ScreenList.ContainsKey(ShowScrnType) Then
            Select Case ShowScrnType
                Case ShowScreenTypes.TestConveyor
                    MessageBox.Show("Feature Not Available")
                    Return
            End Select
        End If

        bLoadingScreen = True
        frmMain.Cursor = Cursors.WaitCursor


        ' A screen is pushed only when it differs from the top and its tab will be shown. Example:
        ' showing Databases over [Reports, MainMenu] gives [Databases, Reports, MainMenu].
        If ScreenStack.Count = 0 OrElse ShowScrnType <> ScreenStack.Peek Then
            If SwitchTab Then
                ScreenStack.Push(ShowScrnType)
            End If
        Else
            ' If the target is already on top and current, there is nothing to do. If it is on top
            ' but not current, as after Back, it falls through and is shown.
            If ShowScrnType = CurScreen Then
                frmMain.Cursor = Cursors.Default
                bLoadingScreen = False
                Return
            End If
        End If

        ' MainMenu never goes through ScreenList: its fixed docking page is shown and the history
        ' is reset to this single entry.
        If ShowScrnType = ShowScreenTypes.MainMenu Then

            ScreenStack.Clear()
            ScreenStack.Push(ShowScrnType)
            CurScreen = ShowScrnType
            frmMain.C1DockingTabPage2.Show()
            frmMain.Cursor = Cursors.Default
            bLoadingScreen = False
            ' Every arrival at the main menu closes frmOPTMSG and clears the reference to it.
            If frmOPTMSG IsNot Nothing Then
                frmOPTMSG.Dispose()
                frmOPTMSG = Nothing
            End If

            SaveMotionLog()
            If Demo Then
                frmMain.ctlMainMenu1.SSPanel4.BackColor = Color.Gold
            Else
                frmMain.ctlMainMenu1.SSPanel4.BackColor = Color.Silver
            End If
            Return
        End If

        ' This is a temporary conditional until all screens are compatible with Rhino 1350's codes.
        If RhinoVersion = RV.v1350 Then
            ' The screens listed here keep their motion. For any other screen, the saw and bevel
            ' jogs are stopped and the bevel axes are moved to fixed positions before the screen
            ' loads.
            If ShowScrnType <> ShowScreenTypes.Fab6FabJob And ShowScrnType <> ShowScreenTypes.Manual And ShowScrnType <> ShowScreenTypes.BevelCut And ShowScrnType <> ShowScreenTypes.FABTest And ShowScrnType <> ShowScreenTypes.JogAxis And ShowScrnType <> ShowScreenTypes.CalibrateDrills Then
                YasTriggerJog(SAW_MOTOR, False)
                YasTriggerJog(mBevelDrive, False)
                SMJog(mBevelDrive, 0)
                SMMove(0.125, mBevelStroke, False, False, 0, False)
                Y_UnattendedMove(mBevel, 180, 0) ' This must be placed at the end of the conditional as 1st motion in takes long.
            End If
        End If

        ' First visit: the control is chosen, built and cached. Where machine flags pick between
        ' variants, the choice is fixed until the screen is disposed, and the cache key stays the
        ' same either way.
        If Not ScreenList.ContainsKey(ShowScrnType) Then
            Select Case ShowScrnType
                Case ShowScreenTypes.DropInventory
                    sCurrentScreen = "Drop Inventory"
                    ScreenList.Add(ShowScrnType, New ctlDropInventory)

                Case ShowScreenTypes.Manual
                    sCurrentScreen = "Manual Cutting"
                    If NOTCHER Then
                        ScreenList.Add(ShowScrnType, New ctlManualnotcher)
                    Else
                        ScreenList.Add(ShowScrnType, New ctlManualCutting)
                    End If

                Case ShowScreenTypes.Reports
                    sCurrentScreen = "Reports"
                    ScreenList.Add(ShowScrnType, New ctlReportsNew)

                Case ShowScreenTypes.JogAxis
                    sCurrentScreen = "Jog Axis"
                    If bIs1400 Or RhinoVersion = RV.v1350 Then
                        ScreenList.Add(ShowScrnType, New ctlJogAxis1400)
                    Else
                        ScreenList.Add(ShowScrnType, New ctlJogAxis)
                    End If

                Case ShowScreenTypes.Databases
                    sCurrentScreen = "Databases"
                    ScreenList.Add(ShowScrnType, New ctlDatabaseMenu())

                Case ShowScreenTypes.MergeFileFormat
                    sCurrentScreen = "Merge File Format"
                    ScreenList.Add(ShowScrnType, New ctlMergeFormat())

                Case ShowScreenTypes.AxisParameters
                    sCurrentScreen = "Axis Parameters"
                    If bIs1400 Or RhinoVersion = RV.v1350 Then
                        ScreenList.Add(ShowScrnType, New ctlAxisParameter1400)
                    Else
                        ScreenList.Add(ShowScrnType, New ctlAxisParameter1)
                    End If

                Case ShowScreenTypes.ChuckLibrary
                    sCurrentScreen = "Chuck Library"
                    ScreenList.Add(ShowScrnType, New ctlChuckLibrary)

                Case ShowScreenTypes.MachineSetupMenu
                    sCurrentScreen = "Machine Setup"
                    ScreenList.Add(ShowScrnType, New ctlMachineSetupMenu())

                Case ShowScreenTypes.IOTesting
                    sCurrentScreen = "IO Testing"
                    If RhinoVersion = RV.v1400 Or RhinoVersion = RV.v1350 Then
                        ScreenList.Add(ShowScrnType, New ctlIOTesting1400)
                    Else
                        ScreenList.Add(ShowScrnType, New ctlIOTesting())
                    End If

                Case ShowScreenTypes.FABTest
                    sCurrentScreen = "Fab Test"
                    ScreenList.Add(ShowScrnType, New ctlFABTest())

                Case ShowScreenTypes.CalibratePlunger
                    sCurrentScreen = "Calibrate Plunger"
                    ScreenList.Add(ShowScrnType, New ctlCalibratePlunger())

                Case ShowScreenTypes.TestConveyor

                    sCurrentScreen = "Test Conveyor"

                Case ShowScreenTypes.ChangeSawBlade
                    sCurrentScreen = "Change Saw Blade"
                    ScreenList.Add(ShowScrnType, New ctlChangeSawBlade)

                Case ShowScreenTypes.PartsLibrary
                    ScreenList.Add(ShowScrnType, New ctlPartsLibrary)
                    sCurrentScreen = "Parts Library"

                Case ShowScreenTypes.StockInventory
                    sCurrentScreen = "Stock Inventory"
                    ScreenList.Add(ShowScrnType, New ctlStockInventory())

                ' Machines with drills get ctlHomeMultiThreading. Without drills, the feed
                ' direction picks the left-to-right or right-to-left control.
                Case ShowScreenTypes.HomeAxis
                    sCurrentScreen = "Home Axis"
                    If Not bHasDrills Then
                        If FEED_LEFT_TO_RIGHT Then
                            ScreenList.Add(ShowScrnType, New ctlHomeAxisLR())
                        Else
                            ScreenList.Add(ShowScrnType, New ctlHomeAxisRL())
                        End If
                    Else
                        ScreenList.Add(ShowScrnType, New ctlHomeMultiThreading())
                    End If

                Case ShowScreenTypes.Fab1Job
                    sCurrentScreen = "Select Job"
                    ScreenList.Add(ShowScrnType, New ctlFab1JobSelect())

                Case ShowScreenTypes.Fab2CutList
                    sCurrentScreen = "Cutlist"
                    ScreenList.Add(ShowScrnType, New ctlFab2Cutlist())

                Case ShowScreenTypes.Fab3SelectPart
                    sCurrentScreen = "Select Part"
                    ScreenList.Add(ShowScrnType, New ctlFab3SelectPart())

                ' This screen is built as ctlFab4LoadToolsNew, which is also the type that
                ' LoadCustomScreenOptions reloads for Fab4LoadTools.
                Case ShowScreenTypes.Fab4LoadTools
                    sCurrentScreen = "Load Tools"
                    ScreenList.Add(ShowScrnType, New ctlFab4LoadToolsNew())

                Case ShowScreenTypes.Fab5PullList
                    sCurrentScreen = "Pull List"
                    ScreenList.Add(ShowScrnType, New ctlFab5PullList())

                Case ShowScreenTypes.Fab6FabJob
                    sCurrentScreen = "Fab Job"
                    ScreenList.Add(ShowScrnType, New ctlFab6FabJob())

                Case ShowScreenTypes.SystemSettings
                    If RhinoVersion = RV.vNotcher Or RhinoVersion = RV.vNotcher_Sigma5 Then
                        sCurrentScreen = "System Settings"
                        ScreenList.Add(ShowScrnType, New ctlNotcherSettings())
                    Else
                        sCurrentScreen = "System Settings"
                        ScreenList.Add(ShowScrnType, New ctlSystemSettings())
                    End If
                Case ShowScreenTypes.ToolLibrary
                    sCurrentScreen = "Tool Library"
                    ScreenList.Add(ShowScrnType, New ctlToolLibrary())

                Case ShowScreenTypes.Security
                    sCurrentScreen = "Security"
                    ScreenList.Add(ShowScrnType, New ctlSecurity())

                Case ShowScreenTypes.Racks
                    sCurrentScreen = "Racks"
                    ScreenList.Add(ShowScrnType, New ctlRacks())

                Case ShowScreenTypes.AcceptableParts
                    sCurrentScreen = "Acceptable Parts"
                    ScreenList.Add(ShowScrnType, New ctlAcceptableParts())

                Case ShowScreenTypes.CalibratePusher
                    sCurrentScreen = "Calibrate Measuring"
                    ScreenList.Add(ShowScrnType, New ctlCalibratePusher())

                Case ShowScreenTypes.CalibrateDrills
                    sCurrentScreen = "Calibrate Drills"
                    ScreenList.Add(ShowScrnType, New ctlCalibrateDrills())

                Case ShowScreenTypes.CalibrationMenu
                    sCurrentScreen = "Calibration Menu"
                    ScreenList.Add(ShowScrnType, New ctlCalibrationMenu())
                Case ShowScreenTypes.Recut
                    sCurrentScreen = "Recut"
                    ScreenList.Add(ShowScrnType, New ctlRecut())
                Case ShowScreenTypes.HomeMultithreading
                    sCurrentScreen = "Home Multithreading"
                    ScreenList.Add(ShowScrnType, New ctlHomeMultiThreading())
                Case ShowScreenTypes.ColorMenuSettings
                    sCurrentScreen = "ColorMenuSettings"
                    ScreenList.Add(ShowScrnType, New ctlColorMenuSettings)
                Case ShowScreenTypes.ColorMenu
                    sCurrentScreen = "ColorMenu"
                    ScreenList.Add(ShowScrnType, New ctlColorMenu)
                Case ShowScreenTypes.CalibrateSaw
                    sCurrentScreen = "CalibrateSaw"
                    ScreenList.Add(ShowScrnType, New ctlCalibrateSaw)
                Case ShowScreenTypes.BevelCut
                    sCurrentScreen = "BevelCut"
                    ScreenList.Add(ShowScrnType, New ctlBevelCut)
            End Select

            ' Each screen gets its own docking tab page and a fresh ScreenProps. The control fills
            ' the page, so switching screens amounts to showing a different tab page.
            ScreenList(ShowScrnType).CurTabPage = New C1.Win.C1Command.C1DockingTabPage
            frmMain.C1TabCenter.TabPages.Add(ScreenList(ShowScrnType).CurTabPage)

            ScreenList(ShowScrnType).CurScreenProp = New ScreenProps
            ScreenList(ShowScrnType).CurTabPage.Controls.Add(ScreenList(ShowScrnType))
            ScreenList(ShowScrnType).Dock = DockStyle.Fill
            ' Lets pending window messages, such as layout and painting, run before the page is
            ' shown. Other events can also run here while bLoadingScreen is still True.
            My.Application.DoEvents()
            If SwitchTab Then ScreenList(ShowScrnType).CurTabPage.Show()
        Else
            ' Only screens that were already cached are reloaded here. A screen built in this call
            ' is not passed to LoadCustomScreenOptions.
            If bUpdateScreendata Then LoadCustomScreenOptions(ShowScrnType)

            If SwitchTab Then ScreenList(ShowScrnType).CurTabPage.Show()
        End If

        ' CurScreen follows only screens whose tab was shown, so a screen preloaded in the
        ' background does not become the one Back or the same-screen check compares against.
        If SwitchTab Then CurScreen = ShowScrnType

        frmMain.Cursor = Cursors.Default
        bLoadingScreen = False

        ' Demo runs are painted gold and others silver, matching the main menu panel. Only screens
        ' that have a BottomMenu are painted, and their own background is painted too when the
        ' control's Name contains MENU in any case.
        If ScreenList(ShowScrnType).BottomMenu IsNot Nothing Then
            If Demo Then
                If ScreenList(ShowScrnType).Name.ToUpper.Contains("MENU") Then
                    ScreenList(ShowScrnType).BackColor = Color.Gold
                End If
                ScreenList(ShowScrnType).BottomMenu.BackColor = Color.Gold
            Else
                If ScreenList(ShowScrnType).Name.ToUpper.Contains("MENU") Then
                    ScreenList(ShowScrnType).BackColor = Color.Silver
                End If
                ScreenList(ShowScrnType).BottomMenu.BackColor = Color.Silver
            End If
        End If
        Exit Sub
ErrHand:

        SafelyDisplayError(Err.Description, "")
        Resume Next
    End Sub

    ''' <summary>
    ''' Removes the screen's tab page, disposes its control and deletes its cache entry. A type that
    ''' is not cached is ignored. ScreenStack and CurScreen are left as they were, so a later visit
    ''' to this type builds a new control.
    ''' </summary>
    Public Sub DisposeScreen(ShowScrnType As ShowScreenTypes)
        On Error GoTo ErrHand
        If ScreenList.ContainsKey(ShowScrnType) Then
            If ScreenList(ShowScrnType) IsNot Nothing Then
                If ScreenList(ShowScrnType).CurTabPage IsNot Nothing Then
                    frmMain.C1TabCenter.TabPages.Remove(ScreenList(ShowScrnType).CurTabPage)
                End If
                ScreenList(ShowScrnType).Dispose()
                ScreenList(ShowScrnType) = Nothing
                ScreenList.Remove(ShowScrnType)
            End If
            If ScreenStack.Peek = ShowScrnType Then
            End If
        Else
            Exit Sub
        End If
        Exit Sub
ErrHand:

        SafelyDisplayError(Err.Description, "")
        Resume Next
    End Sub

    ''' <summary>
    ''' Commits what is being edited in a screen's grid to its table before the table is saved: the
    ''' cell and the row (a row's edit otherwise stays pending until the grid leaves the row). Rows
    ''' added and left empty are dropped.
    ''' </summary>
    Public Sub CommitGridEdits(ByVal Grid As DataGridView, ByVal DT As DataTable)
        ' The cell editor is ended first so that its typed value reaches the row. EndCurrentEdit
        ' then commits that row's pending DataRowView edit to the table.
        Grid.EndEdit()
        If Grid.DataSource IsNot Nothing Then Grid.BindingContext(Grid.DataSource, Grid.DataMember).EndCurrentEdit()
        ' Select with DataViewRowState.Added returns only rows added since the table was last
        ' accepted. It returns an array, so deleting rows inside the loop does not disturb the
        ' iteration.
        For Each dr As DataRow In DT.Select("", "", DataViewRowState.Added)
            ' A row counts as empty when each column is auto-increment, DBNull or equal to its
            ' default value. Example: ID auto-increment, Name DBNull and Qty at its default 0
            ' means the row is deleted, while Name "X" keeps it. Deleting an Added row removes it
            ' from the table outright.
            If DT.Columns.Cast(Of DataColumn)().All(Function(c) c.AutoIncrement OrElse IsDBNull(dr(c)) OrElse dr(c).Equals(c.DefaultValue)) Then dr.Delete()
        Next
    End Sub

    ''' <summary>
    ''' Shows DT in a screen's grid without the named columns it has (its keys): they are hidden in
    ''' the table before the grid is bound, so the grid makes no column for them and its first
    ''' cell, where its editor opens, is one it shows.
    ''' </summary>
    Public Sub BindGrid(ByVal Grid As DataGridView, ByVal DT As DataTable, ByVal ParamArray Hidden() As String)
        For Each sName As String In Hidden
            ' Names that the table lacks are skipped, so one list of key names can be passed for
            ' tables with different columns.
            If DT.Columns.Contains(sName) Then DT.Columns(sName).ColumnMapping = MappingType.Hidden
        Next
        Grid.DataSource = DT
    End Sub

    ''' <summary>
    ''' Adds an empty row, at the end of the grid, to the table a screen's grid shows. The screens'
    ''' grids leave the grid's own new-row line off: under Mono, typing into it and tabbing on
    ''' ends in an exception inside DataGridView.
    ''' </summary>
    Public Sub AddGridRow(ByVal DT As DataTable)
        On Error GoTo ErrHand
        ' NewRow fills in column defaults and auto-increment values, and Rows.Add appends the row
        ' at the end of the table. If this fails, the error is shown and no row is added.
        DT.Rows.Add(DT.NewRow())
        Exit Sub
ErrHand:
        SafelyDisplayError(Err.Description, "")
    End Sub

    ''' <summary>
    ''' Marks the grid's current row deleted in its table; the screen's SAVE deletes it. The cell
    ''' editor is closed first: left open, Mono moves it onto the next row and SAVE writes it there.
    ''' </summary>
    Public Sub DeleteGridRow(ByVal Grid As DataGridView)
        On Error GoTo ErrHand
        ' With no current row, or a row not bound to the table, nothing is deleted.
        If Grid.CurrentRow Is Nothing OrElse Grid.CurrentRow.DataBoundItem Is Nothing Then Exit Sub
        ' The DataRowView is taken before CurrentCell is cleared, because clearing it also clears
        ' CurrentRow.
        Dim drv As DataRowView = CType(Grid.CurrentRow.DataBoundItem, DataRowView)
        Grid.CurrentCell = Nothing
        ' A row added since the last accept is removed at once. An existing row stays in the table
        ' marked Deleted until the save writes it.
        drv.Delete()
        Exit Sub
ErrHand:
        SafelyDisplayError(Err.Description, "")
    End Sub

    ''' <summary>
    ''' Fills a view from a query whose values are passed as the parameters @p0, @p1, ... in the
    ''' order given.
    ''' </summary>
    Public Function GetParamDataView(ByVal sQuery As String, ByVal ParamArray Values() As Object) As DataView
        ' Example: GetParamDataView("... WHERE A = @p0 AND B = @p1", "X", 5) binds @p0 to "X" and
        ' @p1 to 5. AddWithValue infers each parameter's SQL type from the value's .NET type.
        Dim cmd As New SqlClient.SqlCommand(sQuery, DataDB)
        For i As Integer = 0 To Values.Length - 1
            cmd.Parameters.AddWithValue("@p" & i.ToString, Values(i))
        Next
        Dim DT As New DataTable
        ' The table uses invariant culture, so its sorting, filtering and string comparisons do
        ' not depend on the machine's regional settings.
        DT.Locale = System.Globalization.CultureInfo.InvariantCulture
        Using DA As New SqlClient.SqlDataAdapter(cmd)
            ' Fill opens the connection if it is closed and leaves it in the state it found it.
            ' Errors are not caught here and reach the caller.
            DA.Fill(DT)
        End Using
        cmd.Dispose()
        Return New DataView(DT)
    End Function


    ' to give some screens custom initialization (re-load fresh data)
    Private Sub LoadCustomScreenOptions(ShowScrnType As ShowScreenTypes)
        On Error GoTo ErrHand
        If ScreenList.ContainsKey(ShowScrnType) Then

            Select Case ShowScrnType
                Case ShowScreenTypes.DropInventory
                    If CurctlDropInventory IsNot Nothing Then
                        CurctlDropInventory.SetupScreen()
                    End If
                Case ShowScreenTypes.MainMenu
                    CurctlMainMenu.LoadScreen()
                Case ShowScreenTypes.Manual
                Case ShowScreenTypes.Reports
                    CurctlReports.LoadScreen()
                Case ShowScreenTypes.JogAxis

                Case ShowScreenTypes.Databases
                    CurctlDatabaseMenu.LoadScreen()
                Case ShowScreenTypes.MergeFileFormat
                    CurctlMergeFormat.LoadScreen()

                Case ShowScreenTypes.AxisParameters

                Case ShowScreenTypes.ChuckLibrary
                    If CurctlChuckLibrary IsNot Nothing Then
                        CurctlChuckLibrary.BindData()
                    End If
                Case ShowScreenTypes.MachineSetupMenu

                Case ShowScreenTypes.IOTesting
                    If CurctlIOTesting IsNot Nothing Then
                        CurctlIOTesting.LoadScreen()
                    End If
                Case ShowScreenTypes.FABTest
                    ' This parses as (CurScreen = PartsLibrary) = False, so the test reload is
                    ' skipped when the screen being left is the Parts Library.
                    If CurScreen = ShowScreenTypes.PartsLibrary = False And CurCtlFABTest IsNot Nothing Then
                        CurCtlFABTest.SetupScreen()
                    End If
                Case ShowScreenTypes.CalibratePlunger

                Case ShowScreenTypes.TestConveyor

                Case ShowScreenTypes.ChangeSawBlade

                Case ShowScreenTypes.PartsLibrary
                    If CurctlPartsLibrary IsNot Nothing Then
                        CurctlPartsLibrary.SetupScreen()
                    End If
                Case ShowScreenTypes.StockInventory
                    If CurctlStockinventory IsNot Nothing Then
                        CurctlStockinventory.SetupScreen()
                    End If
                Case ShowScreenTypes.HomeAxis
                    ' Only the ctlHomeMultiThreading variant is reloaded. On machines without
                    ' drills this field is not the HomeAxis control, and a Nothing field is
                    ' skipped.
                    If CurctlHomeMultithreading IsNot Nothing Then
                        CurctlHomeMultithreading.LoadScreen()
                    End If
                Case ShowScreenTypes.Fab1Job
                    If CurctlFab1JobSelect IsNot Nothing Then
                        CurctlFab1JobSelect.LoadOrders()
                    End If
                Case ShowScreenTypes.Fab2CutList
                    If CurctlFab2Cutlist IsNot Nothing Then
                        CurctlFab2Cutlist.LoadCutList()
                    End If
                Case ShowScreenTypes.Fab3SelectPart
                    If CurctlFab3SelectPart IsNot Nothing Then
                        CurctlFab3SelectPart.LoadParts()
                    End If
                Case ShowScreenTypes.Fab4LoadTools
                    If CurctlFab4LoadToolsNew IsNot Nothing Then
                        CurctlFab4LoadToolsNew.LoadScreen()
                    End If
                Case ShowScreenTypes.Fab5PullList
                    If CurCtlFab5PullList IsNot Nothing Then
                        CurCtlFab5PullList.LoadPullList()
                    End If
                Case ShowScreenTypes.Fab6FabJob
                    If CurctlFab6FabJob IsNot Nothing Then
                        CurctlFab6FabJob.LoadPatterns()
                    End If
                Case ShowScreenTypes.SystemSettings
                    ' Only the notcher settings screen is reloaded. The ctlSystemSettings variant
                    ' is left as it was.
                    If RhinoVersion = RV.vNotcher Or RhinoVersion = RV.vNotcher_Sigma5 Then
                        If CurctlNotcherSettings IsNot Nothing Then
                            CurctlNotcherSettings.LoadScreen()
                        End If
                    End If
                Case ShowScreenTypes.ToolLibrary
                    If CurctlToolLibrary IsNot Nothing Then
                        CurctlToolLibrary.SetupScreen()
                    End If
                Case ShowScreenTypes.Security

                Case ShowScreenTypes.Racks
                    If CurctlRacks IsNot Nothing Then
                        CurctlRacks.SetupScreen()
                    End If
                Case ShowScreenTypes.AcceptableParts

                Case ShowScreenTypes.CalibratePusher
                    ' Before the screen loads, the homing check is run for ROLLER on NOTCHER
                    ' machines and for PUSHER on the others.
                    If NOTCHER Then
                        CheckForHomedMotors("ROLLER")
                        CurctlCalibratePusher.LoadScreen()
                    Else
                        CheckForHomedMotors("PUSHER")
                        CurctlCalibratePusher.LoadScreen()
                    End If

                Case ShowScreenTypes.CalibrateDrills
                    ' The homing check always runs. The screen's reload is skipped when arriving
                    ' from the Parts Library, which uses the same precedence as the FABTest case.
                    CheckForHomedMotors("")
                    If CurScreen = ShowScreenTypes.PartsLibrary = False Then
                        CurctlCalibrateDrills.LoadScreen()
                    End If
                Case ShowScreenTypes.Recut
                    CurctlRecut.LoadScreen()
                Case ShowScreenTypes.HomeMultithreading
                    CurctlHomeMultithreading.LoadScreen()
                Case ShowScreenTypes.ColorMenuSettings
                    CurctlColorMenuSettings.LoadScreen()
                Case ShowScreenTypes.ColorMenu
                    CurctlColorMenu.LoadScreen()
                Case ShowScreenTypes.CalibrateSaw
                    CurctlCalibrateSaw.LoadScreen()
            End Select
        Else
        End If
        Exit Sub
ErrHand:

        SafelyDisplayError(Err.Description, "")
        Resume Next
    End Sub

    ''' <summary>
    ''' The values run from 0 upward by one. Here they are only compared for equality and used as
    ''' dictionary keys, never combined as flags.
    ''' </summary>
    <Flags>
    Public Enum ShowScreenTypes
        DropInventory
        MainMenu
        Manual
        Reports
        JogAxis
        Diagnostics
        Databases
        Options
        MergeFileFormat
        AxisParameters
        ChuckLibrary
        MachineSetupMenu
        IOTesting
        FABTest
        CalibratePlunger
        TestConveyor
        ChangeSawBlade
        PartsLibrary
        StockInventory
        HomeAxis
        Fab1Job
        Fab2CutList
        Fab3SelectPart
        Fab4LoadTools
        Fab5PullList
        Fab6FabJob
        SystemSettings
        ToolLibrary
        Security
        ''' <summary>
        ''' Handled by ShowScreen as a navigation command before any lookup, so it is never a key in
        ''' ScreenList.
        ''' </summary>
        Back
        Racks
        AcceptableParts
        CalibratePusher
        CalibrateDrills
        CalibrateSaw
        CalibrationMenu
        Recut
        HomeMultithreading
        ColorMenuSettings
        ColorMenu
        BevelCut
        NotcherSettings
    End Enum
#End Region

    ''' <summary>
    ''' Twips are 1440 per inch, so pixels = twips / 1440 × DPI. Example: 720 twips at 96 DPI gives
    ''' 48 pixels. A Graphics object is created from frmMain to read the current DPI and disposed
    ''' after each call.
    ''' </summary>
    Public Function ConvertTwipsToPixelsX(lngTwips As Long) As Long
        Dim lngPixels As Long
        Dim uGr As Graphics

        uGr = frmMain.CreateGraphics
        lngPixels = CLng(lngTwips / 1440 * uGr.DpiX)
        uGr.Dispose()
        Return lngPixels
    End Function

    ''' <summary>
    ''' The same calculation as the X version, using the vertical DPI.
    ''' </summary>
    Public Function ConvertTwipsToPixelsY(lngTwips As Long) As Long
        Dim lngPixels As Long
        Dim uGr As Graphics

        uGr = frmMain.CreateGraphics
        lngPixels = CLng(lngTwips / 1440 * uGr.DpiY)
        uGr.Dispose()
        Return lngPixels
    End Function

    ''' <summary>
    ''' The inverse calculation: twips = pixels × 1440 / DPI. Example: 48 pixels at 96 DPI gives 720
    ''' twips. CSng limits the product to single precision before CLng rounds it.
    ''' </summary>
    Public Function ConvertPixelsToTwipsX(lPixels As Long) As Long
        Dim uc As Graphics

        uc = frmMain.CreateGraphics
        ConvertPixelsToTwipsX = CLng(CSng(lPixels * (1440 / uc.DpiX)))
        uc.Dispose()
    End Function

    ''' <summary>
    ''' The same calculation as the X version, using the vertical DPI.
    ''' </summary>
    Public Function ConvertPixelsToTwipsY(lPixels As Long) As Long
        Dim uc As Graphics

        uc = frmMain.CreateGraphics
        ConvertPixelsToTwipsY = CLng(CSng(lPixels * (1440 / uc.DpiY)))
        uc.Dispose()
    End Function

    ' The VB6 Right, Left functions are a 1-based system, not 0-based.
    Public Function VB6Right(Str As String, iLength As Integer) As String
        ' Right returns the last iLength characters, or the whole string when iLength exceeds its
        ' length. Example: VB6Right("ABCDE", 2) gives "DE".
        Return Right(Str, iLength)
    End Function
    Public Function VB6Left(Str As String, iLength As Integer) As String
        ' Left returns the first iLength characters. Example: VB6Left("ABCDE", 2) gives "AB".
        Return Left(Str, iLength)
    End Function

    ''' <summary>
    ''' Each call creates a new renderer that paints the left side green and the right side red.
    ''' Both sizes use bold fonts in frmMain's font family; they differ only in the switch size and
    ''' the point size.
    ''' </summary>
    Public Sub SetupToggleSwitches(ByVal TS As ToggleSwitch, Optional LargeSwitch As Boolean = False)
        Dim Renderer As New ToggleSwitchIOS5Renderer
        Renderer.LeftSideUpperColor1 = Color.Green
        Renderer.LeftSideUpperColor2 = Color.Green
        Renderer.LeftSideLowerColor1 = Color.Green
        Renderer.LeftSideLowerColor2 = Color.Green
        Renderer.RightSideUpperColor1 = Color.Red
        Renderer.RightSideUpperColor2 = Color.Red
        Renderer.RightSideLowerColor1 = Color.Red
        Renderer.RightSideLowerColor2 = Color.Red

        ' Default switch: 62×28 with 9-point text. Large switch: 76×36 with 11-point text.
        If LargeSwitch = False Then
            TS.Size = New Size(62, 28)
            TS.OnText = "ON"
            TS.OnFont = New Font(frmMain.Font.FontFamily, 9, FontStyle.Bold)
            TS.OnForeColor = Color.White
            TS.OffText = "OFF"
            TS.OffFont = New Font(frmMain.Font.FontFamily, 9, FontStyle.Bold)
            TS.OffForeColor = Color.White
            TS.SetRenderer(Renderer)
        Else
            TS.Size = New Size(76, 36)
            TS.OnText = "ON"
            TS.OnFont = New Font(frmMain.Font.FontFamily, 11, FontStyle.Bold)
            TS.OnForeColor = Color.White
            TS.OffText = "OFF"
            TS.OffFont = New Font(frmMain.Font.FontFamily, 11, FontStyle.Bold)
            TS.OffForeColor = Color.White
            TS.SetRenderer(Renderer)
        End If
    End Sub

    ''' <summary>
    ''' Depth-first search in which the parent is added before its children, and matches are
    ''' appended to the list passed in, which is also returned. Example: a Panel holding a TextBox
    ''' and a Button, searched for TextBox, adds only the TextBox.
    ''' </summary>
    Public Function FindControlRecursive(ByVal list As List(Of Control), ByVal parent As Control, ByVal ctrlType As System.Type) As List(Of Control)
        If parent Is Nothing Then Return list
        ' The types must match exactly, so controls derived from ctrlType are not collected.
        If parent.GetType Is ctrlType Then
            list.Add(parent)
        End If
        Dim child As Control
        For Each child In parent.Controls
            FindControlRecursive(list, child, ctrlType)
        Next
        Return list
    End Function

    ''' <summary>
    ''' Case-insensitive mapping from motor keys to display labels. Example: "drill_top" or
    ''' "DRILL_TOP" gives "TOP DRILL". Any other value, including an empty string, is returned with
    ''' its original case.
    ''' </summary>
    Public Function GetMotorName(MotorName As String) As String
        Select Case MotorName.ToUpper
            Case "roller".ToUpper
                Return "ROLLER"
            Case "pusher".ToUpper
                Return "PUSHER"
            Case "topz".ToUpper
                Return "TOP Z"
            Case "topx".ToUpper
                Return "TOP X"
            Case "topy".ToUpper
                Return "TOP Y"
            Case "frontx".ToUpper
                Return "FRONT X"
            Case "frontz".ToUpper
                Return "FRONT Z"
            Case "fronty".ToUpper
                Return "FRONT Y"
            Case "bottomz".ToUpper
                Return "BOTTOM Z"
            Case "bottomx".ToUpper
                Return "BOTTOM X"
            Case "bottomy".ToUpper
                Return "BOTTOM Y"
            Case "conveyor".ToUpper
                Return "CONVEYOR"
            Case "drill_top".ToUpper
                Return "TOP DRILL"
            Case "drill_front".ToUpper
                Return "FRONT DRILL"
            Case "drill_bottom".ToUpper
                Return "BOTTOM DRILL"
            Case "saw_motor".ToUpper
                Return "SAW MOTOR"
            Case "stroke".ToUpper
                Return "STROKE"
            Case "angle".ToUpper
                Return "ANGLE"
            Case "backx".ToUpper
                Return "BACK X"
            Case "backz".ToUpper
                Return "BACK Z"
            Case "backy".ToUpper
                Return "BACK Y"
            Case Else
                Return MotorName
        End Select
    End Function

    ''' <summary>
    ''' Looks up a motor's stored name by number for the current machine, then passes it through
    ''' GetMotorName. Example: motor 3 stored as "topz" gives "TOP Z", and a number with no row
    ''' gives an empty string.
    ''' </summary>
    Public Function GetMotorNameFromIndex(ByVal Motor As Integer) As String
        On Error GoTo ErrHand
        Dim iIndex As Integer
        Dim Name As String = ""
        ' The view is loaded on first use, filtered by the current machine's number, and then
        ' reused for as long as the field is set.
        If dvGlobalMotorSettings Is Nothing Then
            dvGlobalMotorSettings = GetDataView("SELECT motor_number, Motor_Name FROM MotorSettings WHERE MachineNumber = " & CInt(RhinoVersion), DataDB, "", True)
        End If
        ' DataView.Find searches on the sort key, so the view has to be sorted by motor number
        ' before the lookup.
        dvGlobalMotorSettings.Sort = "Motor_number"
        iIndex = dvGlobalMotorSettings.Find(Motor)
        ' Find returns -1 when no row matches, in which case Name stays empty.
        If dvGlobalMotorSettings.Count > 0 And iIndex <> -1 Then
            Name = NullCheckStr(dvGlobalMotorSettings(iIndex).Item("Motor_Name"))
        End If
        GetMotorNameFromIndex = GetMotorName(Name)
        Exit Function
ErrHand:

        SafelyDisplayError(Err.Description, "")
        Resume Next
    End Function
End Module
