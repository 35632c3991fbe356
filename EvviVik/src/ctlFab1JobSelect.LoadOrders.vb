' Lists the stored orders in a grid so the operator can pick a job, and lets them delete one order
' or all of them. LoadOrders resets the pending part and FabRun state and sets buttons by
' manufacturer and clearance level. It then rebinds the grid to a fresh ORDERS view and reselects
' the order that was selected before. For some sites it also walks the .DAT files in the
' NetAddress folder and merges those with no matching order. Every delete path removes an order's
' rows from ORDERS, CUTLIST, FabData and ScanList together, keyed by PKey and OrderID.
Imports System.Windows.Forms
Imports MSIYaskawa1400
Imports C1.Win.C1FlexGrid
Imports System.IO

Partial Public Class ctlFab1JobSelect
    Inherits BaseUC

    ''' <summary>
    ''' Rebuilds the order list; it runs on load and again after delete-all, disposing the previous
    ''' view before making a new one. BeginUpdate is matched by EndUpdate on both the normal exit
    ''' and the error handler, so the grid resumes drawing even when a step fails.
    ''' </summary>
    Public Sub LoadOrders()
        Dim OrderPKey As Integer
        On Error GoTo L0
            ' Without drills the fabs-only switch and its label serve no purpose, so both are
            ' hidden.
            If bHasDrills = False Then
                lblFabsOnly.Visible = False
                tsFabsOnly.Visible = False
            End If

            ' Clears any part and run chosen earlier, so nothing from a previous selection carries
            ' into the next job.
            PartToAdd = ""
            PartToAddFinish = ""
            PartToAddBatch = ""

            FabRun.PartName = ""
            FabRun.Finish = ""
            FabRun.Batch = ""
            FabRun.OrderID = 0
            FabRun.OrderName = ""
            FabRun.IsRecut = False
            FabRun.IsCustom = False

            'manufacturer specific -------------------------------------------
            If Mfg.ToUpper.Contains("BRIVATIA") = True Then
                chkDefaultMerge.Visible = True
                btnRecut.Visible = True
                ' Clearance "1" can only view and select orders; any other level gets the editing
                ' buttons back, and only that branch enables btnRecut.
                If CurrentClearanceLevel = "1" Then
                    btnDelete.Enabled = False
                    btnDeleteAll.Enabled = False
                    btnRename.Enabled = False
                    btnPrideLixDB.Visible = False
                    btnMergeList.Enabled = False
                    chkDefaultMerge.Visible = False
                    btnCreateList.Enabled = False
                    tsFabsOnly.Enabled = False
                Else
                    btnDelete.Enabled = True
                    btnDeleteAll.Enabled = True
                    btnRecut.Enabled = True
                    btnRename.Enabled = True
                    btnMergeList.Enabled = True
                    chkDefaultMerge.Visible = True
                    btnCreateList.Enabled = True
                    tsFabsOnly.Enabled = True
                End If
            End If


            '---------------------------------------------------------------
            If fg1.Cols.Contains("PKey") = True AndAlso fg1.Rows.Count > 1 Then
                OrderPKey = NullCheckLong(fg1.Item(fg1.Row, "PKey"))
            End If

            ' The switch is turned off with animation suppressed so it snaps off, then animation
            ' is restored for later user clicks.
            If tsFabsOnly.Checked = True Then
                tsFabsOnly.UseAnimation = False
                tsFabsOnly.Checked = False
                tsFabsOnly.UseAnimation = True
            End If


            fg1.BeginUpdate()

            ' Disposing the old view before replacing it keeps repeated calls from piling up
            ' views.
            If Not (dvOrders Is Nothing) Then
                dvOrders.Dispose()
                dvOrders = Nothing
            End If

            ' The whole ORDERS table is read and sorted by PKey; per-manufacturer sorting and the
            ' completion filter are applied below.
            dvOrders = GetDataView("SELECT * FROM ORDERS", DataDB, "", True)
            dvOrders.Sort = "PKey"

            'Set up Grid
            With fg1
                .DataSource = dvOrders
                .AllowDelete = True
                .AllowAddNew = False
                .AllowEditing = False
                .Cols.Fixed = 0
                .SelectionMode = SelectionModeEnum.Row
                .FocusRect = FocusRectEnum.None
                .ExtendLastCol = True
                .Cols("PKey").Visible = False
                .Cols("MACHINE").Visible = False
                .Cols("REMARKS").Visible = False
                .Cols("EstimatedRunTime").Visible = True
                If .Cols.Contains("IsCustom") Then
                    .Cols("IsCustom").Visible = False
                End If
                ' Widths are fractions of the grid width: 0.5 + 3 × 0.13 = 0.89 with the COMPLETE
                ' column shown, or 0.65 + 2 × 0.13 = 0.91 without it; ExtendLastCol lets the last
                ' column take the rest.
                If bShowCompletedOrders = True Then
                    .Cols("NAME").Width = .Width * 0.5
                    .Cols("LoadDate").Width = .Width * 0.13
                    .Cols("IsComplete").Width = .Width * 0.13
                    .Cols("EstimatedRunTime").Width = .Width * 0.13
                    .Cols("IsComplete").Visible = True
                    dvOrders.RowFilter = ""
                    chkShowComplete.Checked = True
                Else
                    .Cols("NAME").Width = .Width * 0.65
                    .Cols("LoadDate").Width = .Width * 0.13
                    .Cols("EstimatedRunTime").Width = .Width * 0.13
                    .Cols("IsComplete").Visible = False
                    chkShowComplete.Checked = False
                    ' Completed orders are hidden by this filter, so the grid and any loop over
                    ' its rows see only open orders.
                    dvOrders.RowFilter = "IsComplete = 0"
                End If
                .Cols("LoadDate").Caption = "LOAD DATE"
                .Cols("IsComplete").Caption = "COMPLETE"
                .Cols("EstimatedRunTime").Caption = "ESTIMATE"
            End With


            ' For this manufacturer the PKey sort is replaced by a descending sort on NAME.
            If Mfg.ToUpper.Contains("BRIVATIA") = True Then
                dvOrders.Sort = "NAME DESC"
            End If

            ' The cancel button is only ever made visible here, for clearance "5" at either
            ' manufacturer.
            If (Mfg.ToUpper.Contains("EVLETIA") Or Mfg.ToUpper.Contains("BRIVATIA")) And CurrentClearanceLevel = "5" Then
                btnCancelOrder.Visible = True
            End If

            'Select the previously Selected Order
            If OrderPKey > 0 Then
                ' Row 0 is the header, so the search covers rows 1 to Count − 1; if the order was
                ' deleted or is now filtered out, no row is selected.
                For R As Integer = 1 To fg1.Rows.Count - 1
                    If OrderPKey = NullCheckLong(fg1.Item(R, "PKey")) Then
                        fg1.Select(R, fg1.Cols("Name").Index)
                        Exit For
                    End If
                Next R
            End If


            ' And binds tighter than Or here, so the two computer-name exclusions apply only to
            ' the BRIVATIA test; a EVLETIA site always enters this import block.
            If Mfg.ToUpper.Contains("EVLETIA") Or Mfg.ToUpper.Contains("BRIVATIA") And Not My.Computer.Name = "WORKSTATION1.example" And Not My.Computer.Name = "WORKSTATION2.example" Then
                chkUseCustom.Visible = False
                Dim idx As Integer
                ' Delete-all sets bDeleting before calling here, so the folder is not imported
                ' again while orders are being removed.
                If bDeleting = False And bMerging = False Then
                    If NetAddress <> "" Then
                        ' GetFiles reads only the folder's top level.
                        Dim dirInfo2 As New DirectoryInfo(NetAddress)
                        Dim aryFi() As System.IO.FileInfo = dirInfo2.GetFiles
                        Dim fi As System.IO.FileInfo
                        ' The lookups below also see the orders the grid's filter hides, such as
                        ' completed ones; the filter is put back after them.
                        Dim sOrderFilter As String = dvOrders.RowFilter

                        If Mfg.ToUpper.Contains("EVLETIA") = True Then
                            dvOrders.Sort = "NAME"
                            For Each fi In aryFi
                                ' Comparing the upper-cased extension also matches ".dat".
                                ' Dropping the last four characters strips ".DAT", so "JOB12.DAT"
                                ' is looked up as order "JOB12"; Find returns -1 when no row has
                                ' that NAME.
                                If fi.Extension.ToUpper = ".DAT" Then
                                    ' DataView.Find searches the sort column, so the sort must be
                                    ' on NAME before each lookup.
                                    dvOrders.Sort = "NAME"
                                    dvOrders.RowFilter = ""
                                    idx = dvOrders.Find(fi.Name.Substring(0, fi.Name.Length - 4))
                                    If idx = -1 Then
                                        EvletiaMerge(fi.FullName)
                                    End If
                                End If
                            Next
                        End If
                        If Mfg.ToUpper.Contains("BRIVATIA") = True Then
                            btnRecut.Visible = True
                            chkDefaultMerge.Visible = True
                            dvOrders.Sort = "NAME DESC"
                            For Each fi In aryFi
                                If fi.Extension.ToUpper = ".DAT" Then
                                    dvOrders.Sort = "NAME DESC"
                                    dvOrders.RowFilter = ""
                                    ' Find still matches on NAME under the descending sort; only
                                    ' the row order differs.
                                    idx = dvOrders.Find(NullCheckStr(fi.Name.Substring(0, fi.Name.Length - 4)))
                                    If idx = -1 Then
                                        PrideLixMerge(fi.FullName)
                                    Else
                                        ' A file whose name matches an existing order replaces it.
                                        ' The order and its CUTLIST, FabData and ScanList rows are
                                        ' deleted and the file is merged again, so on every
                                        ' BRIVATIA load the folder's .DAT files take precedence
                                        ' over the database copies.
                                        ExecuteSQL("DELETE FROM ORDERS WHERE PKey = " & dvOrders(idx).Item("PKey"), DataDB)
                                        ExecuteSQL("DELETE FROM CUTLIST WHERE OrderID = " & dvOrders(idx).Item("PKey"), DataDB)
                                        ExecuteSQL("DELETE FROM FabData WHERE OrderID = " & dvOrders(idx).Item("PKey"), DataDB)
                                        ExecuteSQL("DELETE FROM ScanList WHERE OrderID = " & dvOrders(idx).Item("PKey"), DataDB)
                                        PrideLixMerge(fi.FullName)
                                    End If

                                End If
                            Next
                        End If
                        ' Puts back the completion filter saved before the loops, so the grid
                        ' again shows only what the checkbox asks for.
                        dvOrders.RowFilter = sOrderFilter

                    End If

                End If
            End If
            ' The last steps run on every successful load; they clear bDeleting, which delete-all
            ' set, and re-enable selection.
            Call PID_TPS.Load_Defaults()
            chkUseCustom.Checked = bUseCustomMerge
            bDeleting = False
            btnSelectList.Enabled = True
            fg1.EndUpdate()
            Exit Sub
L0:
            ' On error the message is shown and the same flags and grid state are restored as on a
            ' normal exit, so the screen stays usable.
            SafelyDisplayError(Err.Description, "")
            bDeleting = False
            btnSelectList.Enabled = True
            fg1.EndUpdate()
            Exit Sub
            Resume

    End Sub

    ''' <summary>
    ''' Registers this control and its bottom menu in shared variables so other code can reach them,
    ''' sets up the fabs-only switch, then fills the grid.
    ''' </summary>
    Private Sub ctlFab1JobSelect_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        CurctlFab1JobSelect = Me
        BottomMenu = tlpBottomMenu
        SetupToggleSwitches(tsFabsOnly, False)
        LoadOrders()

    End Sub

    ''' <summary>
    ''' The control is disabled while the delete runs and re-enabled on every exit path, including
    ''' the error handler, so a second click cannot start another delete.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Me.Enabled = False
        On Error GoTo L0

            ' Row below 1 means nothing is selected or only the header is, so there is nothing to
            ' delete.
            If fg1.Row < 1 Then
                Me.Enabled = True
                Exit Sub
            End If
            ' MessageBoxDefaultButton.Button2 makes No the default, so pressing Enter does not
            ' delete. On Yes, the order row goes first, then its CUTLIST, FabData and ScanList
            ' rows by OrderID, and finally the grid row.
            If MessageBox.Show("Are you sure you want to delete the order: " & NullCheckStr(fg1.Item(fg1.Row, "NAME")) & "?", "Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                ExecuteSQL("DELETE FROM ORDERS WHERE PKey = " & (NullCheckLong(fg1.Item(fg1.Row, "PKey"))).ToString, DataDB)
                ExecuteSQL("DELETE FROM CUTLIST WHERE OrderID = " & (NullCheckLong(fg1.Item(fg1.Row, "PKey"))).ToString, DataDB)
                ExecuteSQL("DELETE FROM FabData WHERE OrderID = " & (NullCheckLong(fg1.Item(fg1.Row, "PKey"))).ToString, DataDB)
                ExecuteSQL("DELETE FROM ScanList WHERE OrderID = " & (NullCheckLong(fg1.Item(fg1.Row, "PKey"))).ToString, DataDB)
                fg1.Rows.Remove(fg1.Rows(fg1.Row))
            End If
            Me.Enabled = True
            Exit Sub
L0:
            SafelyDisplayError(Err.Description, "")
            Me.Enabled = True
            Exit Sub
            Resume


    End Sub


    ''' <summary>
    ''' Splits FabRem into records on Chr(255) and reads each record's axis name and tool with
    ''' Chr(250) as the separator. Each axis may carry only one distinct tool: a second, different
    ''' non-empty tool on the same axis shows a warning and returns "Error".
    ''' </summary>
    Private Function GetFabBatch(ByVal FabRem As String) As String

        Dim TopFab4 As String = ""
        Dim FrontFab4 As String = ""
        Dim BottomFab4 As String = ""
        Dim BackFab4 As String = ""
        Dim FabStr, FabArea, Fab4 As String
        'see if there is a Fab in the Remark
        'REMARKS REMARKS2 

        For i As Integer = 1 To TPSUTIL.CountOf(FabRem, Chr(255))

            ' Record i is read as a whole; its field 4 names the axis and field 5 the tool.
            FabStr = TPSUTIL.TEXTRACT(FabRem, CShort(i), Chr(255))
            Fab4 = TPSUTIL.TEXTRACT(FabStr, 5, Chr(250))
            ' A tool equal to the whole input, or "NO FAB", counts as no tool, so it never
            ' triggers a conflict.
            If Fab4 = FabRem Then Fab4 = ""
            If Fab4 = "NO FAB" Then Fab4 = ""

            FabArea = TPSUTIL.TEXTRACT(FabStr, 4, Chr(250))
            ' Axis names compare in upper case; a record whose axis is not TOP, BOTTOM, FRONT or
            ' BACK is ignored.
            Select Case UCase(FabArea)
                Case "TOP"
                    If TopFab4 = "" Then
                        TopFab4 = Fab4
                    Else
                        If Fab4 <> TopFab4 And Fab4 <> "" Then
                            MessageBox.Show("Multiple Tools Required for Top Axis!" & vbCrLf & TopFab4 & " and " & Fab4, "ERROR IN MERGE FILE!", MessageBoxButtons.OK, MessageBoxIcon.Warning)

                            Return "Error"
                        End If
                    End If
                Case "BOTTOM"
                    If BottomFab4 = "" Then
                        BottomFab4 = Fab4
                    Else
                        If Fab4 <> BottomFab4 And Fab4 <> "" Then
                            MessageBox.Show("Multiple Tools Required for Bottom Axis!" & vbCrLf & BottomFab4 & " and " & Fab4, "ERROR IN MERGE!", MessageBoxButtons.OK, MessageBoxIcon.Warning)

                            Return "Error"
                        End If
                    End If
                Case "FRONT"
                    If FrontFab4 = "" Then
                        FrontFab4 = Fab4
                    Else
                        If Fab4 <> FrontFab4 And Fab4 <> "" Then
                            MsgBox("Multiple Tools Required for Front Axis!" & vbCrLf & FrontFab4 & " and " & Fab4, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "ERROR IN MERGE!")
                            Return "Error"

                        End If
                    End If
                Case "BACK"
                    If BackFab4 = "" Then
                        BackFab4 = Fab4
                    Else
                        If Fab4 <> BackFab4 And Fab4 <> "" Then
                            MsgBox("Multiple Tools Required for Back Axis!" & vbCrLf & BackFab4 & " and " & Fab4, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "ERROR IN MERGE!")
                            Return "Error"
                        End If
                    End If
            End Select

        Next

        Dim NewFab4 As String

        If TopFab4 = "" And FrontFab4 = "" And BottomFab4 = "" And BottomFab4 = "" Then
            NewFab4 = "0"
        Else
            NewFab4 = ""
            If TopFab4 <> "" Then
                If FrontFab4 <> "" Then
                    NewFab4 = NewFab4 & TopFab4 & "`"
                Else
                    NewFab4 = TopFab4

                End If
            End If
            If FrontFab4 <> "" Then
                If BottomFab4 <> "" Then
                    NewFab4 = NewFab4 & FrontFab4 & "`"
                Else
                    NewFab4 = NewFab4 & FrontFab4
                End If
            End If
            If BottomFab4 <> "" Then
                If TopFab4 <> "" And FrontFab4 = "" Then
                    NewFab4 = NewFab4 & "`" & BottomFab4
                Else
                    NewFab4 = NewFab4 & BottomFab4
                End If
            End If

            'force not to end in grave
            If BackFab4 <> "" Then
                If BottomFab4 <> "" Then
                    NewFab4 = NewFab4 & BackFab4 & "`"
                Else
                    NewFab4 = NewFab4 & BackFab4
                End If
            End If
        End If

        ' The value returned is always the four tools in Top, Front, Bottom, Back order, each
        ' followed by a grave: Top "T1" and Bottom "B2" give "T1``B2``", and no tools at all give
        ' "````".
        NewFab4 = TopFab4 & "`" & FrontFab4 & "`" & BottomFab4 & "`" & BackFab4 & "`"
        Return NewFab4
    End Function

    ''' <summary>
    ''' Moves the selection one row down if a row below exists, then starts the stopwatch and a 250
    ''' ms timer for the held button.
    ''' </summary>
    Private Sub btnScrollDown_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnScrollDown.MouseDown
        ScrollDirection1 = ScrollDirection.ScrollDown

        If fg1.Row > -1 And ((fg1.Rows.Count - 1) >= (fg1.Row + 1)) Then
            fg1.Select(fg1.Row + 1, 1)
        End If
        MousedownStopWatch.Start()
        MouseDownTimer.Interval = 250
        MouseDownTimer.Start()
    End Sub
    Private Sub MouseDownTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MouseDownTimer.Tick
    End Sub

    ''' <summary>
    ''' Releasing the button stops the timer and the stopwatch that the MouseDown handler started.
    ''' </summary>
    Private Sub btnScrollDown_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnScrollDown.MouseUp
        MouseDownTimer.Stop()
        MousedownStopWatch.Stop()
    End Sub

    Private Sub btnScrollUp_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnScrollUp.MouseDown
        ScrollDirection1 = ScrollDirection.ScrollUp
        ' Row − 1 >= 1 keeps the selection from moving onto the header row 0.
        If fg1.Row > -1 And (fg1.Rows.Count > 2) And ((fg1.Row - 1) >= 1) Then
            fg1.Select(fg1.Row - 1, 1)
        End If
        MousedownStopWatch.Start()
        MouseDownTimer.Interval = 250
        MouseDownTimer.Start()
    End Sub

    Private Sub btnScrollUp_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnScrollUp.MouseUp
        MouseDownTimer.Stop()
        MousedownStopWatch.Stop()
    End Sub
    ''' <summary>
    ''' Runs before the grid removes a row. Here the confirmation's default button is Yes, unlike
    ''' btnDelete. Setting e.Cancel keeps the row. A PKey of 0 or less means the row has no stored
    ''' order, so no SQL is sent.
    ''' </summary>
    Private Sub fg1_BeforeDeleteRow(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fg1.BeforeDeleteRow
        On Error GoTo L1
            If fg1.Row > 0 Then
                If MessageBox.Show("Are you sure you want to delete this job?", "Delete Row", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then
                    e.Cancel = True
                Else
                    If NullCheckLong(fg1.Item(fg1.Row, "PKey")) > 0 Then
                        ExecuteSQL("DELETE FROM ORDERS WHERE PKey = " & (NullCheckLong(fg1.Item(e.Row, "PKey"))).ToString, DataDB)
                        ExecuteSQL("DELETE FROM CUTLIST WHERE OrderID = " & (NullCheckLong(fg1.Item(e.Row, "PKey"))).ToString, DataDB)
                        ExecuteSQL("DELETE FROM FabData WHERE OrderID = " & (NullCheckLong(fg1.Item(e.Row, "PKey"))).ToString, DataDB)
                        ExecuteSQL("DELETE FROM ScanList WHERE OrderID = " & (NullCheckLong(fg1.Item(fg1.Row, "PKey"))).ToString, DataDB)
                    End If
                End If
            End If
            Exit Sub
L1:
            SafelyDisplayError(Err.Description, "")
            Exit Sub
            Resume
    End Sub
    ''' <summary>
    ''' A double-click on the grid acts like the select button; it passes no sender or arguments.
    ''' </summary>
    Private Sub fg1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles fg1.DoubleClick
        btnSelectList_Click(Nothing, Nothing)
    End Sub
    Private Sub btnDeleteAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteAll.Click


        On Error GoTo L0
            ' With no selected data row the whole delete is skipped.
            If fg1.Row < 1 Then Exit Sub
            If MessageBox.Show("Are you sure you want to delete ALL the orders?", "Delete All", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                ' Only the grid's rows are deleted, so orders hidden by the completion filter
                ' remain in the database unless completed orders are shown. bDeleting then stops
                ' LoadOrders from re-importing the folder, and LoadOrders clears the flag.
                For R As Integer = 1 To fg1.Rows.Count - 1
                    ExecuteSQL("DELETE FROM ORDERS WHERE PKey = " & (NullCheckLong(fg1.Item(R, "PKey"))).ToString, DataDB)
                    ExecuteSQL("DELETE FROM CUTLIST WHERE OrderID = " & (NullCheckLong(fg1.Item(R, "PKey"))).ToString, DataDB)
                    ExecuteSQL("DELETE FROM FabData WHERE OrderID = " & (NullCheckLong(fg1.Item(R, "PKey"))).ToString, DataDB)
                    ExecuteSQL("DELETE FROM ScanList WHERE OrderID = " & (NullCheckLong(fg1.Item(R, "PKey"))).ToString, DataDB)
                Next
                bDeleting = True
                LoadOrders()
            End If
            Exit Sub
L0:
            SafelyDisplayError(Err.Description, "")
            Exit Sub
            Resume

    End Sub

    ''' <summary>
    ''' Saves the defaults before leaving, so settings changed on this screen persist, then returns
    ''' to the main menu.
    ''' </summary>
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
    Call PID_TPS.Update_defaults()
        ShowScreen(ShowScreenTypes.MainMenu, True, False, True)

    End Sub

End Class
