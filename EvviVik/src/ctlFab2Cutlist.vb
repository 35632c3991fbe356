' Runs the cut-list screen for the current fabrication run. It loads the order's CUTLIST rows into
' fgCutList, and each time the selected row changes it loads that part's FabData rows into fgFabs.
' The fields dcCutlist and dcFabData hold the bound data between calls. bChanged records unsaved
' edits and is set by adding, editing, deleting and resetting rows, while PrevCutLen and PrevQty
' keep the row's values from when it was entered so AfterEdit can put them back. The back, main
' menu and exit actions ask to save; a save commits the pending grid edit, writes the table and
' recomputes the order's IsComplete flag, and the fab list button does the same save without
' asking before it moves on to part selection.
Imports System.ComponentModel
Imports C1.Win.C1FlexGrid
Imports C1.C1Excel

Public Class ctlFab2Cutlist
    ''' <summary>
    ''' Data object bound to fgCutList through its DefaultView. Each save or discard path disposes
    ''' it and sets it to Nothing, so LoadCutList has to run again before the grid can be used.
    ''' </summary>
    Dim dcCutlist As DataCls
    ''' <summary>
    ''' FabData rows of the cut-list row that is currently selected. It is replaced on each row
    ''' change and is written back only on the two named development machines.
    ''' </summary>
    Dim dcFabData As DataCls
    ''' <summary>
    ''' Set by add, edit, delete and reset actions; the navigation handlers read it to decide
    ''' whether to ask about saving.
    ''' </summary>
    Dim bChanged As Boolean = False
    ''' <summary>
    ''' Length of the selected row as it was when the row was entered; AfterEdit restores it when a
    ''' new length would leave a fab beyond the end of the part.
    ''' </summary>
    Dim PrevCutLen As Double
    ''' <summary>
    ''' Quantity of the selected row as it was when the row was entered; AfterEdit restores it when
    ''' a fab-only quantity change is refused.
    ''' </summary>
    Dim PrevQty As Integer

    Private Sub ctlFab2Cutlist_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Publishes this instance through the global CurctlFab2Cutlist so other code can reach the
        ' screen.
        CurctlFab2Cutlist = Me
        LoadCutList()
    End Sub

    ''' <summary>
    ''' Rebuilds dcCutlist from the database and lays out both grids and the panel rows. It writes
    ''' the run's mode flags to the database first, so the query that follows reads rows that are
    ''' already stamped.
    ''' </summary>
    Public Sub LoadCutList()
        'loads the cutlist Datacls and sets up columns of cutlist and fablist grids
        Try
            BottomMenu = tlpBottomMenu

            lblTitle.Text = "CUT LIST (" & FabRun.OrderName & ")"
            ' Custom runs always run in full cut mode, whatever FabOnly was set to before.
            If FabRun.IsCustom Then FabOnly = False

            ' Every row of the order gets the current mode flag and has its Sequence cleared to 0,
            ' so stored rows match the mode this screen runs in.
            If FabOnly = True Then
                ExecuteSQL("UPDATE CUTLIST SET FabOnly = 1, Sequence = 0 WHERE OrderID = " & FabRun.OrderID.ToString, DataDB)
            Else
                ExecuteSQL("UPDATE CUTLIST SET FabOnly = 0, Sequence = 0 WHERE OrderID = " & FabRun.OrderID.ToString, DataDB)
            End If
            ' Rows with an empty batch are put in batch 'A', so batch-based actions such as Mark
            ' Batch Complete can find them.
            ExecuteSQL("UPDATE CUTLIST SET BATCH = 'A' WHERE BATCH = '' AND OrderID = " & FabRun.OrderID.ToString, DataDB)

            fgCutList.BeginUpdate()
            ' The previous data object is disposed before it is replaced, which lets this method
            ' be called again to reload the screen.
            If dcCutlist IsNot Nothing Then
                dcCutlist.Dispose()
                dcCutlist = Nothing
            End If

            ' In fab-only mode only cut-list rows with at least one FabData record are shown;
            ' otherwise every row of the order is shown.
            If FabOnly Then
                dcCutlist = New DataCls("SELECT * FROM CUTLIST WHERE PKey IN (SELECT CutListID FROM FabData WHERE (OrderID = " & FabRun.OrderID.ToString & ")) AND (OrderID = " & FabRun.OrderID.ToString & ")", DataDB, True, True, True)
            Else
                dcCutlist = New DataCls("SELECT * FROM CUTLIST WHERE (OrderID = " & FabRun.OrderID.ToString & ")", DataDB, True, True, True)
            End If

            btnFabList.Enabled = True

            With fgCutList
                .DataSource = dcCutlist.DT.DefaultView
                .AllowDelete = True
                ' New rows can be added only on custom runs or on the two named development
                ' machines.
                If FabRun.IsCustom = True Or My.Computer.Name = "DEVBOX-1" Or My.Computer.Name = "DEVBOX-2" Then
                    .AllowAddNew = True
                Else
                    .AllowAddNew = False
                End If
                .AllowEditing = True
                ' With no fixed columns, only the header row is fixed, so row loops in this class
                ' start at 1.
                .Cols.Fixed = 0
                .KeyActionEnter = KeyActionEnum.MoveDown
                .SelectionMode = SelectionModeEnum.Row
                .ExtendLastCol = True
                .Cols("PKey").Visible = False

                ' These three arrays run in parallel by index: the field, its caption and its
                ' share of the grid width. The shares add up to 98 percent, so on a grid 1000
                ' pixels wide NAME gets 150 pixels and FINISH gets 230.
                Dim OtherFields() As String = Split("NAME,FINISH,QTY,QTY_CUT,STICKID,LENGTH,Remarks,ProjectName,BIN_INFO", ",")
                Dim OtherFieldCap() As String = Split("NAME,FINISH,QTY,CUT,STICK ID,LENGTH,REMARKS,CUTLIST,BIN", ",")
                Dim OtherFieldPercent() As String = Split("15,23,5,5,6,7,17,11,9", ",")
                Dim lCol As Integer
                Dim cCol As Integer

                ' Barcode is moved to index 1 here, but the loop below hides it because it is not
                ' in OtherFields.
                .Cols("Barcode").Move(1)

                ' All columns start hidden. On ordinary runs on other machines only QTY_CUT,
                ' LENGTH, QTY, NAME, FINISH and REMARKS stay editable, and the names are compared
                ' in upper case so "Remarks" matches.
                For lCol = 0 To fgCutList.Cols.Count - 1
                    fgCutList.Cols(lCol).Visible = False
                    If Not FabRun.IsCustom And Not My.Computer.Name = "DEVBOX-1" And Not My.Computer.Name = "DEVBOX-2" Then
                        If fgCutList.Cols(lCol).Name.ToUpper = "QTY_CUT" OrElse fgCutList.Cols(lCol).Name.ToUpper = "LENGTH" OrElse fgCutList.Cols(lCol).Name.ToUpper = "QTY" OrElse fgCutList.Cols(lCol).Name.ToUpper = "NAME" OrElse fgCutList.Cols(lCol).Name.ToUpper = "FINISH" OrElse fgCutList.Cols(lCol).Name.ToUpper = "REMARKS" Then
                            .Cols(lCol).AllowEditing = True
                        Else
                            .Cols(lCol).AllowEditing = False
                        End If
                    End If
                Next
                ' Only the listed columns are shown again, with their captions and with widths
                ' taken as a percentage of the current grid width.
                For lCol = 0 To OtherFields.Count - 1
                    fgCutList.Cols(OtherFields(lCol)).Visible = True
                    fgCutList.Cols(OtherFields(lCol)).Caption = OtherFieldCap(lCol)
                    fgCutList.Cols(OtherFields(lCol)).Width = (.Width * (OtherFieldPercent(lCol) / 100))
                Next

                ' The NAME and FINISH editors get drop-down lists built from distinct extrusion
                ' part names and stock finishes. In C1FlexGrid a ComboList that starts with "|"
                ' lets the user type a value that is not in the list.
                Dim ComboListStr As String = ""
                Dim Dview As DataView = GetDataView("SELECT DISTINCT PART_NAME FROM EXTRUSION", DataDB, "", True)
                For cCol = 0 To Dview.Count - 1
                    ComboListStr = ComboListStr & "|" & Dview(cCol)(0).ToString
                Next

                fgCutList.Cols("NAME").ComboList = ComboListStr
                ComboListStr = ""

                Dview = GetDataView("SELECT DISTINCT FINISH FROM STOCK", DataDB, "", True)
                For cCol = 0 To Dview.Count - 1
                    ComboListStr = ComboListStr & "|" & Dview(cCol)(0).ToString
                Next

                fgCutList.Cols("FINISH").ComboList = ComboListStr

            End With

            ' Clearance level "1" makes the grid read-only and turns off the reset and export
            ' buttons.
            If CurrentClearanceLevel = "1" Then
                fgCutList.AllowEditing = False
                btnResetAllQtyCut.Enabled = False
                btnExportCutlist.Enabled = False
                btnExportFabData.Enabled = False
                fgCutList.AllowDelete = False
            Else
                btnResetAllQtyCut.Enabled = True
                btnExportFabData.Enabled = True
                btnExportCutlist.Enabled = True
                fgCutList.AllowDelete = True
            End If

            ' With no drills, or on a custom run, the fab grid rows (3 and 4) collapse to zero and
            ' row 2 takes an absolute height of everything left over. Row 5's value is treated as
            ' a percent of the panel. For example, with a panel of 800, row 0 at 50, row 1 at 40,
            ' row 5 at 12.87 percent (102.96) and row 6 at 60, row 2 becomes 547.04.
            If bHasDrills = False Or FabRun.IsCustom Then
                TableLayoutPanel1.RowStyles(2).SizeType = SizeType.Absolute
                TableLayoutPanel1.RowStyles(2).Height = (TableLayoutPanel1.Height - TableLayoutPanel1.RowStyles(0).Height - TableLayoutPanel1.RowStyles(1).Height - (TableLayoutPanel1.RowStyles(5).Height / 100 * TableLayoutPanel1.Height)) - TableLayoutPanel1.RowStyles(6).Height
                TableLayoutPanel1.RowStyles(3).Height = 0
                TableLayoutPanel1.RowStyles(4).Height = 0
                TableLayoutPanel1.RowStyles(5).Height = 12.87
            Else
                ' Otherwise the layout switches back to percentage sizing so both grids share the
                ' space.
                TableLayoutPanel1.RowStyles(2).SizeType = SizeType.Percent
                TableLayoutPanel1.RowStyles(2).Height = 43.57
                TableLayoutPanel1.RowStyles(3).Height = 37
                TableLayoutPanel1.RowStyles(4).Height = 43.57
                TableLayoutPanel1.RowStyles(5).Height = 12.87
            End If

            fgCutList.EndUpdate()

        Catch
            ' Any failure in the setup is only reported to the user; nothing is rethrown, so the
            ' screen can end up partly configured.
            SafelyDisplayError(Err.Description, "")
        End Try
    End Sub

    ''' <summary>
    ''' Loads the FabData records of the selected cut-list row, keyed by its hidden PKey, ordered by
    ''' Y and then by X, and lays out the fab grid. A row below 1 means the header or no data, and
    ''' nothing is loaded.
    ''' </summary>
    Public Sub LoadFabrications()
        Try
            'loads the fab list

            If fgCutList.Row < 1 Then Exit Sub

            fgFabs.BeginUpdate()
            ' A new data object is created on every call; RowColChange saves and disposes the
            ' previous one on the development machines before it calls this method.
            dcFabData = New DataCls("SELECT * FROM FabData WHERE CutListID = " & NullCheckLong(fgCutList(fgCutList.Row, "PKey")).ToString & " ORDER BY YLocation, XLocation", DataDB, True, True, True)
            With fgFabs
                .DataSource = dcFabData.DT.DefaultView
                .AllowDelete = True
                ' Fab rows can be edited or added only on the two named development machines.
                If My.Computer.Name = "DEVBOX-1" Or My.Computer.Name = "DEVBOX-2" Then
                    .AllowAddNew = True
                    .AllowEditing = True 'Edit Fab Info 
                Else
                    .AllowAddNew = False
                    .AllowEditing = False
                End If
                .Cols.Fixed = 0
                .SelectionMode = SelectionModeEnum.Row 'Edit Fab Info 
                .FocusRect = FocusRectEnum.None
                .ExtendLastCol = True
                .Cols("PKey").Visible = False

                ' Arrays run in parallel by index as in LoadCutList, and their shares add up to
                ' 95.5 percent. Move(lCol) puts each shown column at the position given by its
                ' index, so the columns appear in the listed order.
                Dim OtherFields() As String = Split("FabLocation,ActionDescriptor,XLocation,YLocation,ZLocation,Tool,Depth,Width,Height,ToolDia,Diameter", ",")
                Dim OtherFieldCap() As String = Split("FAB SIDE,FAB TYPE,X,Y,Z,TOOL,Depth,Width,Height,T-DIA,C-DIA", ",")
                Dim OtherFieldPercent() As String = Split("8.5,10.5,8.5,8.5,8.5,9.5,8.5,8.5,8.5,8,8", ",")
                Dim lCol As Integer

                For lCol = 0 To .Cols.Count - 1
                    .Cols(lCol).Visible = False
                Next
                For lCol = 0 To OtherFields.Count - 1
                    .Cols(OtherFields(lCol)).Visible = True
                    .Cols(OtherFields(lCol)).Caption = OtherFieldCap(lCol)
                    .Cols(OtherFields(lCol)).Width = (.Width * (OtherFieldPercent(lCol) / 100))
                    .Cols(OtherFields(lCol)).Move(lCol)
                Next
            End With
            fgFabs.EndUpdate()

        Catch
            SafelyDisplayError(Err.Description, "")
        End Try
    End Sub

#Region " SEARCH "
    ''' <summary>
    ''' The whole text is selected on entry so the next keystroke replaces the old search instead of
    ''' adding to it.
    ''' </summary>
    Private Sub txtFilter_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFilter.Enter
        txtFilter.SelectAll()
    End Sub

    Private Sub txtFilter_GotFocus(sender As Object, e As EventArgs) Handles txtFilter.GotFocus
        txtFilter.SelectAll()
    End Sub

    Private Sub txtFilter_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFilter.Leave
        txtFilter.DeselectAll()
    End Sub

    ''' <summary>
    ''' The view is filtered again on every change to the text, so the search is live.
    ''' </summary>
    Private Sub txtFilter_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFilter.TextChanged
        FilterTool(txtFilter.Text.Trim, False)
    End Sub

    Private Sub txtFilter_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtFilter.KeyDown
        If e.KeyCode = Keys.Enter Then
            If txtFilter.Text.Trim = "" Then Exit Sub

        End If
    End Sub

    ''' <summary>
    ''' Sets a RowFilter on the cut-list view that matches the text as a substring in any of several
    ''' columns, joined by OR. An empty argument falls back to the text box, and if that is also
    ''' empty the filter is cleared. DoNotSelect is not used in the body.
    ''' </summary>
    Public Sub FilterTool(Optional ByVal FilterString As String = "", Optional ByVal DoNotSelect As Boolean = False)
        Try
            Dim bFound As Boolean
            If FilterString.Trim = "" Then
                FilterString = txtFilter.Text
                If FilterString.Trim = "" Then
                    fgCutList.BeginUpdate()
                    dcCutlist.DT.DefaultView.RowFilter = ""
                    fgCutList.Refresh()
                    fgCutList.EndUpdate()
                    Exit Sub
                End If
            End If
            fgCutList.BeginUpdate()
            Dim sCompare As String
            ' Commas are removed so that a value typed as "1,200" matches 1200. LENGTH is
            ' converted to a string so that LIKE can match against it.
            sCompare = FilterString.Trim.Replace(",", "")
            'WE SEARCH FOR WHATEVER USER INPUTED IN MANY COLUMNS WITH A OR CONDITION
            If IsNumeric(FilterString) Then
                sCompare = FilterString.Replace(",", "")
                dcCutlist.DT.DefaultView.RowFilter = "NAME LIKE '%" & sCompare & "%' OR FINISH LIKE '%" & sCompare & "%' OR BIN_INFO LIKE '%" & sCompare & _
                                                       "%' OR BATCH LIKE '%" & sCompare & "%' OR OrderName LIKE '%" & sCompare & "%' OR REMARKS LIKE '%" & sCompare & _
                                                       "%' OR OrderLineWindow LIKE '%" & sCompare & "%' OR PROJECTNAME LIKE '%" & sCompare & "%' OR STICKID LIKE '%" & sCompare & "%' OR convert(LENGTH, 'System.String') LIKE '%" & FilterString & "%'"
            Else
                ' Single quotes are doubled, as DataView expression syntax requires, so "O'Neil"
                ' is written as 'O''Neil' inside the filter.
                sCompare = sCompare.Replace("'", "''")
                dcCutlist.DT.DefaultView.RowFilter = "NAME LIKE '%" & sCompare & "%' OR FINISH LIKE '%" & sCompare & "%' OR BIN_INFO LIKE '%" & sCompare & _
                                                       "%' OR BATCH LIKE '%" & sCompare & "%' OR ORDERname LIKE '%" & sCompare & "%' OR REMARKS LIKE '%" & sCompare & _
                                                       "%' OR OrderLineWindow LIKE '%" & sCompare & "%' OR PROJECTNAME LIKE '%" & sCompare & "%' OR STICKID LIKE '%" & sCompare & "%' OR convert(LENGTH, 'System.String') LIKE '%" & FilterString.Replace("'", "''") & "%'"
            End If

            fgCutList.Refresh()
            fgCutList.EndUpdate()

            bFound = False

        Catch
            SafelyDisplayError(Err.Description, "")
        End Try

    End Sub
#End Region 'TO SEARCH DATABASE FOR STRING IN USER INPUT BOX

    ''' <summary>
    ''' Commits the edits, checks that there is work left and that the bevel is calibrated, saves
    ''' the cut list and opens part selection. The button is disabled while this runs and is enabled
    ''' again on every exit path except an exception.
    ''' </summary>
    Private Sub btnFabList_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFabList.Click

        Try
            btnFabList.Enabled = False
            frmMain.Cursor = Cursors.WaitCursor
            Dim lMaxAddQty As Integer
            Dim lRow As Integer

            ' The open cell edit is committed first so the quantity checks below read the values
            ' just typed.
            fgCutList.FinishEditing()

            'VERIFY QTYs ARNT LESS THAN QTY_CUT
            For lRow = 1 To fgCutList.Rows.Count - 1
                If NullCheckLong(fgCutList(lRow, "QTY")) - NullCheckLong(fgCutList(lRow, "QTY_CUT")) > 0 Then
                    lMaxAddQty = NullCheckLong(fgCutList(lRow, "QTY")) - NullCheckLong(fgCutList(lRow, "QTY_CUT"))
                    Exit For
                End If
            Next

            'VERIFY BEVEL ZERO POINT HAS BEEN ESTABLISHED
            If RhinoVersion = RV.v1350 And Not Demo Then
                ' These checks overwrite the view's RowFilter while they run; the operator's search
                ' filter is put back after them, or on a failed check.
                Dim sFilter As String = dcCutlist.DT.DefaultView.RowFilter
                ' The bevel check runs twice, once for bevel lead angles and once for bevel trail
                ' angles. It applies only on the RV.v1350 machine version outside demo mode, and
                ' stops the run if any row uses a bevel while the bevel axis has not completed
                ' homing.
                dcCutlist.DT.DefaultView.RowFilter = "LeadAngleType = 'BEVEL'"
                If dcCutlist.DT.DefaultView.Count > 0 Then
                    If home_complete(mBevel) = False Then
                        OPTMSG("YOU MUST SET AN ORIGIN FOR THE BEVEL BEFORE USING IT." & vbCrLf & "Machine Setup > Calibrate > Calibrate Saw", False)
                        dcCutlist.DT.DefaultView.RowFilter = sFilter
                        frmMain.Cursor = Cursors.Default
                        btnFabList.Enabled = True
                        Exit Sub
                    End If
                End If
                dcCutlist.DT.DefaultView.RowFilter = "TrailAngleType = 'BEVEL'"
                If dcCutlist.DT.DefaultView.Count > 0 Then
                    If home_complete(mBevel) = False Then
                        OPTMSG("YOU MUST SET AN ORIGIN FOR THE BEVEL BEFORE USING IT." & vbCrLf & "Machine Setup > Calibrate > Calibrate Saw", False)
                        dcCutlist.DT.DefaultView.RowFilter = sFilter
                        frmMain.Cursor = Cursors.Default
                        btnFabList.Enabled = True
                        Exit Sub
                    End If
                End If
                dcCutlist.DT.DefaultView.RowFilter = sFilter
            End If

            'RIGHT BEFORE GOING TO FABLIST UPDATE DB
            If lMaxAddQty = 0 Then
                If FabOnly Then
                    MessageBox.Show("THERE IS NOTHING TO FAB FOR THIS JOB.", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    MessageBox.Show("THERE IS NOTHING TO CUT FOR THIS JOB.", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
                frmMain.Cursor = Cursors.Default
                btnFabList.Enabled = True
                Exit Sub
            End If


            If Not dcCutlist Is Nothing Then
                Dim Dv As DataView
                ' On custom runs every row shown in the grid is put in batch "A".
                If FabRun.IsCustom Then
                    For lRow = 1 To fgCutList.Rows.Count - 1
                        fgCutList(lRow, "BATCH") = "A"
                    Next
                End If

                fgCutList.Refresh()
                ' EndCurrentEdit pushes the row still being edited into the DataTable; without it
                ' UpdateTable could leave that last change unsaved.
                Dim cm As CurrencyManager = CType(Me.BindingContext(fgCutList.DataSource, fgCutList.DataMember), CurrencyManager)
                cm.EndCurrentEdit()
                dcCutlist.UpdateTable()

                ' Only the first row is checked. If its lead angle type is empty, both angle types
                ' are set to MITER for the whole order.
                If NullCheckStr(dcCutlist.DT.Rows(0)("LeadAngleType")) = "" Then ExecuteSQL("UPDATE CUTLIST SET LeadAngleType = 'MITER', TrailAngleType = 'MITER' WHERE OrderID = " & FabRun.OrderID.ToString, DataDB)
                dcCutlist.Dispose()
                dcCutlist = Nothing

                ' The order is marked complete when no row of it in the database still has QTY_CUT
                ' below QTY, and incomplete otherwise. The same recalculation is repeated in each
                ' save path.
                Dv = GetDataView("SELECT * FROM Cutlist WHERE OrderID = " & FabRun.OrderID & " AND QTY_CUT < QTY", DataDB, "", True)
                If Dv.Count = 0 Then
                    ExecuteSQL("UPDATE Orders SET IsComplete = 1 WHERE PKey = " & FabRun.OrderID.ToString, DataDB)
                Else
                    ExecuteSQL("UPDATE Orders SET IsComplete = 0 WHERE PKey = " & FabRun.OrderID.ToString, DataDB)
                End If
                Dv.Dispose()
                Dv = Nothing

                ' Fab edits are written back only on the development machines, which are the only
                ' ones where fgFabs is editable.
                If My.Computer.Name = "DEVBOX-1" Or My.Computer.Name = "DEVBOX-2" Then
                    dcFabData.UpdateTable()
                    dcFabData.Dispose()
                    dcFabData = Nothing
                End If
            End If

            If FabRun.IsCustom Then
                ' Custom runs have their cut-list data checked before part selection opens.
                VERIFY_CUTLIST_DATA(FabRun.OrderID)
            End If

            ShowScreen(ShowScreenTypes.Fab3SelectPart, True, False, True)
            frmMain.Cursor = Cursors.Default
            btnFabList.Enabled = True
        Catch
            SafelyDisplayError(Err.Description, "")
        End Try
    End Sub

    ''' <summary>
    ''' Fills in defaults for a new row: the current order, one piece, none cut and 90-degree end
    ''' angles. The StickID is one more than the row above, so a previous 7 gives 8, while an empty
    ''' previous value counts as 0 and gives 1.
    ''' </summary>
    Private Sub fgCutList_AfterAddRow(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgCutList.AfterAddRow
        fgCutList(e.Row, "OrderName") = FabRun.OrderName
        fgCutList(e.Row, "OrderID") = FabRun.OrderID
        fgCutList(e.Row, "QTY") = 1
        fgCutList(e.Row, "QTY_CUT") = 0
        fgCutList(e.Row, "LeadAngle") = 90
        fgCutList(e.Row, "TrailAngle") = 90
        If e.Row = 1 Then
            fgCutList(e.Row, "StickID") = 1
        Else
            fgCutList(e.Row, "StickID") = CInt(NullCheckNum(fgCutList(e.Row - 1, "StickID"), 0)) + 1
        End If
        bChanged = True
    End Sub

    Private Sub fgCutList_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles fgCutList.DoubleClick
    End Sub

    ''' <summary>
    ''' Each time the row changes, the fab list is reloaded for the new row and its length and
    ''' quantity are kept so AfterEdit can restore them.
    ''' </summary>
    Private Sub fgCutList_RowColChange(ByVal sender As Object, ByVal e As EventArgs) Handles fgCutList.RowColChange
        Try


            'Any code that needs to run on entering a new row goes here
            If fgCutList.Row < 1 Then Exit Sub    'Gets called before data loaded

            If fgCutList.Cols.Contains("NAME") = False Then Exit Sub 'ENSURES COLUMN EXISTS IN FABDATA BEFORE ATTEMPTING TO UPDATE. THIS CODE RUNS BEFORE COLUMN IS ADDED WHEN CREATING NEW CUTLIST

            ' Pending fab edits of the previous row are saved on the development machines before
            ' LoadFabrications replaces dcFabData.
            If (My.Computer.Name = "DEVBOX-1" Or My.Computer.Name = "DEVBOX-2") And dcFabData IsNot Nothing Then
                dcFabData.UpdateTable()
                dcFabData.Dispose()
                dcFabData = Nothing
            End If

            ' The fab list is loaded before PrevCutLen and PrevQty are captured. A failure in the
            ' load is reported by the handler, which then skips the capture.
            LoadFabrications()
            PrevCutLen = Val(NullCheckStr(fgCutList(fgCutList.Row, "LENGTH")))
            PrevQty = NullCheckNum(fgCutList(fgCutList.Row, "QTY"), 0)
        Catch
            SafelyDisplayError(Err.Description, "")
        End Try
    End Sub

    ''' <summary>
    ''' Asks whether to save unsaved changes before the back navigation. Yes saves and recomputes
    ''' IsComplete; Cancel sets CancelMouseClick so the navigation does not happen; No disposes the
    ''' data object so the edits are dropped without being written.
    ''' </summary>
    Private Sub ctlBackButton1_MouseClickCustom(sender As Object, e As EventArgs) Handles ctlBackButton1.MouseClickCustom
        Try
            fgCutList.FinishEditing()

            If bChanged = True Then
                Dim rs As Integer
                rs = MsgBox("It appears you have made some changes, would you like to save?", vbYesNoCancel)
                Select Case rs
                    Case vbYes
                        fgCutList.FinishEditing()
                        Dim Dv As DataView
                        Dim cm As CurrencyManager = CType(Me.BindingContext(fgCutList.DataSource, fgCutList.DataMember), CurrencyManager)
                        cm.EndCurrentEdit()
                        dcCutlist.UpdateTable()
                        dcCutlist.Dispose()
                        dcCutlist = Nothing
                        Dv = GetDataView("SELECT * FROM Cutlist WHERE OrderID = " & FabRun.OrderID & " AND QTY_CUT < QTY", DataDB, "", True)
                        If Dv.Count = 0 Then
                            ExecuteSQL("UPDATE Orders SET IsComplete = 1 WHERE PKey = " & FabRun.OrderID.ToString, DataDB)
                        Else
                            ExecuteSQL("UPDATE Orders SET IsComplete = 0 WHERE PKey = " & FabRun.OrderID.ToString, DataDB)
                        End If
                        Dv.Dispose()
                        Dv = Nothing
                        If My.Computer.Name = "DEVBOX-1" Or My.Computer.Name = "DEVBOX-2" Then
                            dcFabData.UpdateTable()
                            dcFabData.Dispose()
                            dcFabData = Nothing
                        End If

                        bChanged = False
                    Case vbCancel
                        ctlBackButton1.CancelMouseClick = True
                    Case Else
                        dcCutlist.Dispose()
                        dcCutlist = Nothing
                        bChanged = False
                End Select
            End If

        Catch
            SafelyDisplayError(Err.Description, "")
        End Try


    End Sub


    ''' <summary>
    ''' Checks each cell edit. A length shorter than the Y position of any fab on the part, such as
    ''' a fab at 48 with a new length of 40, is reverted to PrevCutLen.
    ''' </summary>
    Private Sub fgCutList_AfterEdit(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgCutList.AfterEdit
        bChanged = True
        If fgCutList.Cols(e.Col).Name = "LENGTH" Then
            Dim Dv As DataView = GetDataView("SELECT * FROM FabData WHERE CutlistID = '" & fgCutList(e.Row, "PKey").ToString & "'", DataDB, "", True)
            For i As Integer = 0 To Dv.Count - 1
                If Val(fgCutList(e.Row, e.Col)) < Val(Dv(i)("YLocation")) Then
                    OPTMSG("YOU HAVE A FAB AT A LOCATION GREATER THAN THE CUT LENGTH, YOU MUST BE ABLE TO FIT ALL FABS ON THE PART", False)
                    fgCutList(e.Row, e.Col) = PrevCutLen
                    e.Cancel = True
                    Exit Sub
                End If
            Next
        End If

        ' In fab-only mode, set either for the whole run or by the row's own FabOnly flag, a
        ' quantity change on a row with no fab records is reverted to PrevQty.
        If fgCutList.Cols(e.Col).Name = "QTY" And (FabOnly Or NullCheckBool(fgCutList(e.Row, "FabOnly"))) Then
            Dim Dv As DataView = GetDataView("SELECT * FROM FabData WHERE CutlistID = '" & fgCutList(e.Row, "PKey").ToString & "'", DataDB, "", True)
            If Dv.Count < 1 Then
                OPTMSG("YOU CANNOT CHANGE THE QUANTITY ON A CUTLIST ITEM WHEN RUNNING FAB ONLY", False)
                fgCutList(e.Row, e.Col) = PrevQty
                e.Cancel = True
                Exit Sub
            End If

        End If

    End Sub

    ''' <summary>
    ''' Follows the same save prompt as the back button, but checks first that dcCutlist still
    ''' exists before it saves or disposes it.
    ''' </summary>
    Private Sub ctlMainMenuButton1_MouseClickCustom(sender As Object, e As EventArgs) Handles ctlMainMenuButton1.MouseClickCustom
        Try
            fgCutList.FinishEditing()

            If bChanged = True Then
                Dim rs As Integer
                rs = MsgBox("It appears you have made some changes, would you like to save?", vbYesNoCancel)
                Select Case rs
                    Case vbYes
                        fgCutList.FinishEditing()
                        Dim Dv As DataView
                        Dim cm As CurrencyManager = CType(Me.BindingContext(fgCutList.DataSource, fgCutList.DataMember), CurrencyManager)
                        cm.EndCurrentEdit()
                        If Not dcCutlist Is Nothing Then
                            dcCutlist.UpdateTable()
                            dcCutlist.Dispose()
                            dcCutlist = Nothing
                            Dv = GetDataView("SELECT * FROM Cutlist WHERE OrderID = " & FabRun.OrderID & " AND QTY_CUT < QTY", DataDB, "", True)
                            If Dv.Count = 0 Then
                                ExecuteSQL("UPDATE Orders SET IsComplete = 1 WHERE PKey = " & FabRun.OrderID.ToString, DataDB)
                            Else
                                ExecuteSQL("UPDATE Orders SET IsComplete = 0 WHERE PKey = " & FabRun.OrderID.ToString, DataDB)
                            End If
                            Dv.Dispose()
                            Dv = Nothing
                            If My.Computer.Name = "DEVBOX-1" Or My.Computer.Name = "DEVBOX-2" Then
                                dcFabData.UpdateTable()
                                dcFabData.Dispose()
                                dcFabData = Nothing
                            End If
                        End If
                        bChanged = False
                    Case vbCancel
                        ctlMainMenuButton1.CancelMouseClick = True
                    Case Else
                        If Not dcCutlist Is Nothing Then
                            dcCutlist.Dispose()
                            dcCutlist = Nothing
                        End If
                        bChanged = False
                End Select
            End If
        Catch
            SafelyDisplayError(Err.Description, "")
        End Try

    End Sub

    ''' <summary>
    ''' After a confirmation whose default answer is No, QTY_CUT is cleared in the grid cells and
    ''' again in every row of the DataTable. The second loop also reaches rows hidden by the search
    ''' filter. Nothing is written to the database until a save path runs.
    ''' </summary>
    Private Sub btnResetAllQtyCut_Click(sender As Object, e As EventArgs) Handles btnResetAllQtyCut.Click
        Dim lRow As Integer
        Try
            If MessageBox.Show("Are you sure you want to reset ALL Quantities Cut for this order?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                fgCutList.BeginUpdate()
                For lRow = 1 To fgCutList.Rows.Count - 1
                    fgCutList(lRow, "QTY_CUT") = 0
                Next

                For lRow = 0 To dcCutlist.DT.Rows.Count - 1
                    dcCutlist.DT.Rows(lRow)("QTY_CUT") = 0
                Next
                fgCutList.Refresh()

                fgCutList.EndUpdate()
                bChanged = True
            End If
        Catch
            SafelyDisplayError(Err.Description, "")
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same save prompt, and then returns to the main menu. Cancel leaves the handler
    ''' so the screen stays open.
    ''' </summary>
    Private Sub btnExit_Click(sender As Object, e As EventArgs) Handles btnExit.Click
        Try
            fgCutList.FinishEditing()

            If bChanged = True Then
                Dim rs As Integer
                rs = MsgBox("It appears you have made some changes, would you like to save?", vbYesNoCancel)
                Select Case rs
                    Case vbYes
                        fgCutList.FinishEditing()
                        Dim Dv As DataView
                        Dim cm As CurrencyManager = CType(Me.BindingContext(fgCutList.DataSource, fgCutList.DataMember), CurrencyManager)
                        cm.EndCurrentEdit()
                        dcCutlist.UpdateTable()
                        dcCutlist.Dispose()
                        dcCutlist = Nothing
                        Dv = GetDataView("SELECT * FROM Cutlist WHERE OrderID = " & FabRun.OrderID & " AND QTY_CUT < QTY", DataDB, "", True)
                        If Dv.Count = 0 Then
                            ExecuteSQL("UPDATE Orders SET IsComplete = 1 WHERE PKey = " & FabRun.OrderID.ToString, DataDB)
                        Else
                            ExecuteSQL("UPDATE Orders SET IsComplete = 0 WHERE PKey = " & FabRun.OrderID.ToString, DataDB)
                        End If
                        Dv.Dispose()
                        Dv = Nothing
                        If My.Computer.Name = "DEVBOX-1" Or My.Computer.Name = "DEVBOX-2" Then
                            dcFabData.UpdateTable()
                            dcFabData.Dispose()
                            dcFabData = Nothing
                        End If

                        bChanged = False
                    Case vbCancel
                        Exit Sub
                    Case Else
                        dcCutlist.Dispose()
                        dcCutlist = Nothing
                        bChanged = False
                End Select
            End If
            ShowScreen(ShowScreenTypes.MainMenu, True, False, True)
        Catch
            SafelyDisplayError(Err.Description, "")
        End Try

    End Sub

    ''' <summary>
    ''' Each grid takes focus when the pointer enters it, so keyboard and wheel input go to the grid
    ''' under the mouse.
    ''' </summary>
    Private Sub fgCutList_MouseEnter(sender As Object, e As EventArgs) Handles fgCutList.MouseEnter
        fgCutList.Focus()
    End Sub

    Private Sub fgFabs_MouseEnter(sender As Object, e As EventArgs) Handles fgFabs.MouseEnter
        fgFabs.Focus()
    End Sub

    Public Sub SelectScannedPart(sBarcode As String)
        Try

        Catch
            SafelyDisplayError(Err.Description, "")
        End Try
    End Sub

    ''' <summary>
    ''' IgnoreCarriageReturn is a global one-shot flag: one key press is swallowed and the flag is
    ''' cleared.
    ''' </summary>
    Private Sub fgCutList_KeyPress(sender As Object, e As KeyPressEventArgs) Handles fgCutList.KeyPress
        If IgnoreCarriageReturn = True Then
            e.Handled = True
            IgnoreCarriageReturn = False
        End If
    End Sub

    ''' <summary>
    ''' Picks the label format in this order. A custom label wins when the part's Extrusion record
    ''' names one other than "NONE". Next come standard labels when Mfg contains either of two
    ''' manufacturer names. Otherwise a Zebra tag is printed from the row's data.
    ''' </summary>
    Private Sub btnPrintTag_Click(sender As Object, e As EventArgs)
        Try
            Dim RemStr As String
            Dim rRow As Integer = fgCutList.Row
            Dim Dv As DataView = GetDataView("SELECT * FROM Extrusion WHERE PART_NAME = '" & fgCutList(fgCutList.Row, "NAME").ToString.Replace("'", "''") & "'", DataDB, "", True)
            If Dv.Count > 0 Then
                If Not NullCheckStr(Dv(0)("CustomLabel")) = "" And Not NullCheckStr(Dv(0)("CustomLabel")) = "NONE" Then
                    PrintCustomLabel(NullCheckLong(fgCutList(rRow, "PKey")))
                    Exit Sub
                End If
            End If

            If Mfg.ToUpper.Contains("BRIVATIA") Or Mfg.ToUpper.Contains("EVLETIA") Then
                PrintStandardEvletiaLabel(NullCheckLong(fgCutList(rRow, "PKey")))
                Exit Sub
            End If

            Dim Sticker As String
            Dv = GetDataView("SELECT PKey, Remarks, barcode, OrderName, FRAMESET, FRAMENAME, PartFunction, STICKID, Finish FROM CUTLIST WHERE PKEY = " & NullCheckLong(fgCutList(rRow, "PKey")).ToString, DataDB, "", True)
            RemStr = ""
            If Dv.Count > 0 Then
                RemStr = NullCheckStr(Dv(0)("REMARKS"))
                Sticker = NullCheckStr(Dv(0)("barcode"))

                ' Remarks that have no "^" are rebuilt as caret-separated fields. Order "A1",
                ' frame set "S", frame "F", function "JAMB" and stick 3 give
                ' "A1^S^F^0^0^JAMB^3^^".
                If Not RemStr.Contains("^") Then
                    RemStr = NullCheckStr(Dv(0)("OrderName")) & "^"
                    RemStr = RemStr & NullCheckStr(Dv(0)("FRAMESET")) & "^"
                    RemStr = RemStr & NullCheckStr(Dv(0)("FRAMENAME")) & "^"
                    RemStr = RemStr & "0" & "^"
                    RemStr = RemStr & "0" & "^"
                    RemStr = RemStr & NullCheckStr(Dv(0)("PartFunction")) & "^"
                    RemStr = RemStr & NullCheckStr(Dv(0)("STICKID")) & "^"
                    RemStr = RemStr & "^"
                End If
            Else
                RemStr = ""
                Sticker = ""
            End If
            Dv.Dispose()
            Dv = Nothing

            ' The tag ID joins StickID and barcode with an underscore, so stick 3 with barcode
            ' "XYZ" gives "3_XYZ".
            Dim FabID As String = NullCheckStr(fgCutList(rRow, "StickID")) & "_" & Sticker
            PrintZebraTag(NullCheckStr(fgCutList(fgCutList.Row, "NAME")), FabRun.OrderName, Val(fgCutList(rRow, "Length")).ToString, FabID, RemStr, NullCheckStr(fgCutList(rRow, "FINISH")), "", NullCheckLong(fgCutList(rRow, "QTY")), 0, -1)

        Catch
            SafelyDisplayError(Err.Description, "")
        End Try

    End Sub

    ''' <summary>
    ''' Saves the visible cut-list grid, with its header row, as an Excel file. When Mfg contains
    ''' one particular name, the file goes straight under NetAddress with no dialog. Otherwise the
    ''' user picks the path, and cancelling the dialog ends the export.
    ''' </summary>
    Private Sub btnExportCutlist_Click(sender As Object, e As EventArgs) Handles btnExportCutlist.Click
        Try
            Dim ExportDir As String
            Dim FileName As String = ""
            If Mfg.ToUpper.Contains("ALRORIO") Then
                FileName = FabRun.OrderName & " (Cutlist)"
                ' Slashes in the order name and in the short date are changed to dashes so they do
                ' not become path separators.
                FileName = FileName.Replace("/", "-")
                FileName = FileName & " - " & Now.Date.ToShortDateString.Replace("/", "-") & ".xlsx"
                ExportDir = NetAddress & "/" & FileName
            Else
                Dim ExportExcel As New SaveFileDialog
                FileName = FabRun.OrderName & " (Cutlist)"
                FileName = FileName.Replace("/", "-")
                ExportExcel.FileName = FileName & " - " & Now.Date.ToShortDateString.Replace("/", "-") & ".xlsx"
                ExportExcel.AddExtension = False
                ExportExcel.Filter = "Microsoft Excel Files (*.XLS;*.XLSX)|*.XLS;*.XLSX|All files (*.*)|*.*"
                ExportExcel.FilterIndex = 1
                ExportExcel.Title = "Export Cutlist:"
                ExportExcel.InitialDirectory = "C:\"
                If ExportExcel.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    ExportDir = ExportExcel.FileName
                Else
                    ExportDir = ""
                End If
                ExportExcel.Dispose()
                If ExportDir = "" Then Exit Sub
            End If
            fgCutList.SaveExcel(ExportDir, FileFlags.IncludeFixedCells)
        Catch
            SafelyDisplayError(Err.Description, "")
        End Try
    End Sub

    ''' <summary>
    ''' Asks for a batch on the keypad, starting from the selected row's batch, and sets QTY_CUT to
    ''' QTY on every row of that batch. Sorting the view by Batch is needed for FindRows, which
    ''' matches the sort key exactly, and it also reorders the grid. Rows hidden by the search
    ''' filter are not found.
    ''' </summary>
    Private Sub btnMarkBatchComplete_Click(sender As Object, e As EventArgs) Handles btnMarkBatchComplete.Click
        Try
            Dim sBatch As String = fgCutList(fgCutList.Row, "Batch").ToString
            frmKeypad.Text = "ENTER BATCH NUMBER"
            frmKeypad.sValue = sBatch
            frmKeypad.bPassCode = False
            frmKeypad.ShowDialog()
            sBatch = frmKeypad.sValue
            Dim lRow As DataRowView()
            Dim i As Integer
            dcCutlist.DT.DefaultView.Sort = "Batch"
            lRow = dcCutlist.DT.DefaultView.FindRows(sBatch)
            For i = 0 To lRow.Count - 1
                lRow(i)("QTY_CUT") = lRow(i)("QTY")
            Next

            fgCutList.Refresh()
            My.Application.DoEvents()
        Catch
            SafelyDisplayError(Err.Description, "")
        End Try
    End Sub

    ''' <summary>
    ''' Saves the fab grid of the selected part to Excel. The file name and the destination rules
    ''' are the same as for the cut-list export, with the part NAME and StickID added to the name.
    ''' </summary>
    Private Sub btnExportFabData_Click(sender As Object, e As EventArgs) Handles btnExportFabData.Click
        Try
            Dim ExportDir As String
            Dim FileName As String = ""
            If Mfg.ToUpper.Contains("ALRORIO") Then
                FileName = FabRun.OrderName & " - " & fgCutList(fgCutList.Row, "NAME").ToString & " - ID" & ChrW(42889) & fgCutList(fgCutList.Row, "StickID").ToString & " (Fab Info)"
                FileName = FileName.Replace("/", "-")
                FileName = FileName & " - " & Now.Date.ToShortDateString.Replace("/", "-") & ".xlsx"
                ExportDir = NetAddress & "/" & FileName
            Else
                Dim ExportExcel As New SaveFileDialog
                FileName = FabRun.OrderName & " - " & fgCutList(fgCutList.Row, "NAME").ToString & " - ID" & ChrW(42889) & fgCutList(fgCutList.Row, "StickID").ToString & " (Fab Info)"
                FileName = FileName.Replace("/", "-")
                ExportExcel.FileName = FileName & " - " & Now.Date.ToShortDateString.Replace("/", "-") & ".xlsx"
                ExportExcel.AddExtension = False
                ExportExcel.Filter = "Microsoft Excel Files (*.XLS;*.XLSX)|*.XLS;*.XLSX|All files (*.*)|*.*"
                ExportExcel.FilterIndex = 1
                ExportExcel.Title = "Export Fab Info:"
                ExportExcel.InitialDirectory = "C:\"
                If ExportExcel.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    ExportDir = ExportExcel.FileName
                Else
                    ExportDir = ""
                End If
                ExportExcel.Dispose()
                If ExportDir = "" Then Exit Sub
            End If
            fgFabs.SaveExcel(ExportDir, FileFlags.IncludeFixedCells)
        Catch
            SafelyDisplayError(Err.Description, "")
        End Try
    End Sub

    Private Sub fgCutList_AfterDeleteRow(sender As Object, e As RowColEventArgs) Handles fgCutList.AfterDeleteRow
        bChanged = True
    End Sub

    ''' <summary>
    ''' Each row deletion needs a confirmation; answering no cancels it, so AfterDeleteRow does not
    ''' set bChanged.
    ''' </summary>
    Private Sub fgCutList_BeforeDeleteRow(sender As Object, e As RowColEventArgs) Handles fgCutList.BeforeDeleteRow
        Dim sMessage As String = "ARE YOU SURE YOU WOULD LIKE TO DELETE THIS CUT?"
        If Not OptYesNo(sMessage, False) Then e.Cancel = True
    End Sub

    Private Sub btnEnterWindow_Click(sender As Object, e As EventArgs) Handles btnEnterWindow.Click
        frmEnterWindow.ShowDialog()
    End Sub
End Class
