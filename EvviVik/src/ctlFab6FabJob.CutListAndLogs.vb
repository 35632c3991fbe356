' Drives the end of a fabrication cut for this screen: it decides what to show once a part
' finishes, keeps stock and drop counts, and records per-order time logs. After each part,
' GET_NEXT_PART_TO_CUT logs job time, puts the machine in a safe state and queries CUTLIST for
' unfinished quantities to pick the job-complete, batch-complete or part-selection screen.
' REMOVE_DROP takes a used piece off the DROPS table first and falls back to STOCK. The time-log
' methods share the FabRun record and the StartTime/EndTime fields; CreateLogFile writes
' JobTimeLog rows to CSV and calls CreateLogPath to ask for a folder when FabLogLocation does not
' exist.
Imports System.Timers
Imports System.Math
Imports C1.C1Excel
Imports C1.Win.C1FlexGrid

Imports Google.Apis.Sheets.v4.Data
Imports YASKAWA.YaskawaInterface


Partial Public Class ctlFab6FabJob
    Inherits BaseUC


    ''' <summary>
    ''' Runs after a part is cut. It logs time first, then retracts drills and clears outputs before
    ''' any database check, so the machine is idle whichever screen comes next.
    ''' </summary>
    Public Sub GET_NEXT_PART_TO_CUT(ByVal Index As Short)

        On Error GoTo L1

        Dim sQuery As String
        Dim NewView As DataView
        Dim message As String

        LogJobTime(Index)

        ListCompleted = True
        ' ListCompleted is set True just above, so the early exit here is taken only when the
        ' LENGTH cell of the current pattern row reads as zero.
        If ListCompleted = False Or Val(fgPatternDetails.Item(fgPatternDetails.Row, "LENGTH")) = (0.0#) Then
            PartCutLength(Index) = 1
            EngineProcess(Index) = 1
            Exit Sub
        End If

        ' Both counters are reset to 1 on every path through this method, including the early exit
        ' above.
        PartCutLength(Index) = 1

        EngineProcess(Index) = 1

        pull_drills_out()

        TurnOffAllOutput()

        ' Machines with a miter move it to 0.25 on mStroke before leaving the cut.
        If bHasMiter Then SMMove(0.25, mStroke)

        'Check to see if all Extrusions have been cut else go to next color
        sQuery = "SELECT NAME, FINISH, SUM(QTY - QTY_CUT) AS TotalQuantity, BATCH FROM CUTLIST WHERE OrderID = " & FabRun.OrderID.ToString & " GROUP BY NAME, FINISH, Batch HAVING SUM(QTY - QTY_CUT) > 0"
        NewView = GetDataView(sQuery, DataDB)
        ' A failed query has shown its error and gives Nothing; the order is then left as it is.
        If NewView Is Nothing Then Exit Sub

        ' Zero grouped rows means no NAME/FINISH/BATCH group still has QTY above QTY_CUT, so the
        ' whole order is done.
        If NewView.Count = 0 Then 'Finished with job
            If AutoExport = "Every Job" Then ExportLogFile()

            ' The bevel drive and saw motor jogs are stopped only when the job ends, not between
            ' batches.
            YasTriggerJog(mBevelDrive, False)
            YasTriggerJog(SAW_MOTOR, False)

            message = "JOB COMPLETED."
            Call OPTMSG(message)

            If Mfg.ToUpper.Contains("EVLETIA") Then CheckForCancelledOrders()

            ' A recut order is removed from ORDERS, CUTLIST, FabData and ScanList; a normal order
            ' is kept and flagged IsComplete = 1.
            If FabRun.IsRecut Then
                ExecuteSQL("DELETE FROM ORDERS WHERE PKey = " & FabRun.OrderID.ToString, DataDB)
                ExecuteSQL("DELETE FROM CUTLIST WHERE OrderID = " & FabRun.OrderID.ToString, DataDB)
                ExecuteSQL("DELETE FROM FabData WHERE OrderID = " & FabRun.OrderID.ToString, DataDB)
                ExecuteSQL("DELETE FROM ScanList WHERE OrderID = " & FabRun.OrderID.ToString, DataDB)
            Else 'Set this order to completed. 
                ExecuteSQL("UPDATE ORDERS SET IsComplete = 1 WHERE PKey = " & FabRun.OrderID.ToString, DataDB)
            End If
            ' The stack is rebuilt so Back from the job screen leads to MainMenu.
            sCurrentOrder = ""
            sCurrentPart = ""
            ScreenStack.Clear()
            ScreenStack.Push(ShowScreenTypes.MainMenu)
            ShowScreen(ShowScreenTypes.Fab1Job)
            NewView.Dispose()
            NewView = Nothing
            Exit Sub
        End If
        NewView.Dispose()
        NewView = Nothing


        ' With no color chosen the operator goes back to the full cut list; otherwise only the
        ' current batch is checked.
        If FabRun.Color = "" Then
            sCurrentPart = ""
            ScreenStack.Clear()
            ScreenStack.Push(ShowScreenTypes.MainMenu)
            ScreenStack.Push(ShowScreenTypes.Fab1Job)
            ScreenStack.Push(ShowScreenTypes.Fab2CutList)
            ShowScreen(ShowScreenTypes.Fab2CutList)
        Else
            'Check to see if all Extrusions have been cut Else go to next color
            sQuery = "SELECT NAME, FINISH, SUM(QTY - QTY_CUT) AS TotalQuantity, BATCH FROM CUTLIST WHERE OrderID = " & FabRun.OrderID.ToString & " AND BATCH = '" & Replace(FabRun.Batch.ToString, "'", "''") & "' GROUP BY NAME, FINISH, Batch HAVING SUM(QTY - QTY_CUT) > 0"
            NewView = GetDataView(sQuery, DataDB)
            If NewView Is Nothing Then Exit Sub

            ' When the batch is finished the color menu is shown. Otherwise part selection is
            ' shown, with ColorMenu on the stack so Back returns to it.
            If NewView.Count = 0 Then 'Finished with batch
                message = FabRun.Color & " BATCH " & FabRun.Batch & " COMPLETED."
                Call OptOK(message)
                sCurrentPart = ""
                ScreenStack.Clear()
                ScreenStack.Push(ShowScreenTypes.MainMenu)
                ScreenStack.Push(ShowScreenTypes.Fab1Job)
                ShowScreen(ShowScreenTypes.ColorMenu)
                NewView.Dispose()
                NewView = Nothing
                Exit Sub
            Else
                sCurrentPart = ""
                ScreenStack.Clear()
                ScreenStack.Push(ShowScreenTypes.MainMenu)
                ScreenStack.Push(ShowScreenTypes.Fab1Job)
                ScreenStack.Push(ShowScreenTypes.ColorMenu)
                ShowScreen(ShowScreenTypes.Fab3SelectPart)
            End If
        End If
        Exit Sub


' Every error number, listed or not, shows the message and resumes at the statement after the one
' that failed, so the rest of the method still runs.
L1:
        SafelyDisplayError(Err.Description)

        Select Case Err.Number
            Case 3011
                Resume Next
            Case 3356
                Resume Next
            Case Else
                Resume Next
        End Select

    End Sub

    Public Sub UPDATE_CUTLIST(ByVal PART As String, ByVal Length As Single, ByVal Qty As Integer, ByVal Finish As String, ByVal Bin As String, Optional ByVal Remarks As String = "")

    End Sub


    ''' <summary>
    ''' Takes one piece of length Drop_Size off inventory for the part and finish, trying the DROPS
    ''' table first and STOCK only when no drop matched. PartName and Finish default to the current
    ''' FabRun values when left empty.
    ''' </summary>
    Public Sub REMOVE_DROP(ByVal Index As Integer, ByVal Drop_Size As Single, Optional PartName As String = "", Optional ByVal Finish As String = "")

        Dim sQuery As String
        Dim MyData As DataCls
        Dim MyDrops As DataCls
        Dim MSG As String
        Dim bDropReduced As Boolean

        Dim s As String

        ' With Resume Next a failed lookup skips its line; if Extrusion has no row for the part,
        ' CurrentMultiple stays 0 and becomes 1 below.
        On Error Resume Next

        If PartName = "" Then PartName = FabRun.PartName
        If Finish = "" Then Finish = FabRun.Finish

        Dim R_View As DataView = GetDataView("SELECT * FROM Extrusion Where Part_Name = '" & Replace(PartName, "'", "''") & "'", DataDB)
        Dim CurrentMultiple As Integer = NullCheckNum(R_View(0)("Multiplier"))
        ' A Multiplier of zero or null is treated as 1 so the STOCK reduction below is never zero
        ' from this factor.
        If CurrentMultiple = 0 Then CurrentMultiple = 1

        ' Logging happens only when DROP.Log already exists in the application folder; the file is
        ' never created here.
        If Dir(GetAppPath & "\DROP.Log", vbNormal) <> "" Then
            My.Computer.FileSystem.WriteAllText(GetAppPath & "\DROP.Log", Today & "," & Now.ToString("HH:mm tt") & "," & Drop_Size & "," & Part_Name(Index) & "," & FabRun.Finish, True)
        End If


        sQuery = "SELECT * FROM DROPS WHERE (LENGTH = '" & Drop_Size & "') AND (PARTNAME = '" & Replace(PartName, "'", "''") & "') AND (FINISH = '" & Replace(Finish, "'", "''") & "') AND (QTY > 0)"

        'Try to find drop in DROPS table
        MyDrops = New DataCls(sQuery, DataDB, False, True, True)
        ' Only the first matching drop row is used: a QTY of 1 deletes the row, a larger QTY is
        ' lowered by one.
        If MyDrops.DT.Rows.Count > 0 Then
            If NullCheckLong(MyDrops.DT.Rows(0)("QTY")) = 1 Then
                MyDrops.DT.Rows(0).Delete()
            Else
                MyDrops.DT.Rows(0)("QTY") = NullCheckLong(MyDrops.DT.Rows(0)("QTY")) - 1
            End If
            MyDrops.UpdateTable()
            bDropReduced = True
        Else
            If Dir(GetAppPath & "\DROP.Log", vbNormal) <> "" Then
                MSG = "Drop_SIZE= " & Math.Round(Val(txtStockSize.Text), 1) & "  - " & Now.ToString
                MSG = MSG & "    " & sQuery
                My.Computer.FileSystem.WriteAllText(GetAppPath & "\DROP.Log", MSG, True)
            End If
        End If
        MyDrops.Dispose()
        MyDrops = Nothing

        ' STOCK is tried only when no drop was found and stock is not unlimited.
        If bDropReduced = False Then
            If Not bUnlimitedStock Then
                'Try To find drop in STOCK table
                sQuery = "SELECT * FROM STOCK WHERE (LENGTH = " & Drop_Size & ") AND (PARTNAME = '" & Replace(PartName, "'", "''") & "') AND (FINISH = '" & Replace(Finish, "'", "''") & "') AND (QTY > 0)"
                MyData = New DataCls(sQuery, DataDB, False, True, True)
                If MyData.DT.Rows.Count > 0 Then
                    If NullCheckLong(MyData.DT.Rows(0)("QTY")) > 0 Then
                        ' STOCK is lowered by CurMultiples times the extrusion multiplier; for
                        ' example QTY 10, CurMultiples 2 and Multiplier 3 leave QTY 4.
                        MyData.DT.Rows(0)("QTY") = NullCheckLong(MyData.DT.Rows(0)("QTY")) - (CurMultiples * CurrentMultiple)
                    End If
                    MyData.UpdateTable()
                    bDropReduced = True
                End If
                MyData.Dispose()
                MyData = Nothing
            End If


        End If

        ' When neither table was reduced, the last query built is logged: the STOCK query if stock
        ' was tried, otherwise the DROPS query.
        If bDropReduced = False Then
            If Dir(GetAppPath & "\DROP.Log", vbNormal) <> "" Then
                s = "Drop_SIZE= " & Math.Round(Val(txtStockSize.Text), 1) & "  - " & Now.ToString
                s = s & "    " & sQuery
                My.Computer.FileSystem.WriteAllText(GetAppPath & "\DROP.Log", s, True)
            End If
        End If

        Exit Sub

    End Sub


    ''' <summary>
    ''' Shuts the machine down before returning to the main menu: drills, roller outputs, clamps,
    ''' oil pulses and runs are stopped, then drills are pulled out and motors halted.
    ''' </summary>
    Public Sub Return_to_main_Click()

        On Error GoTo L0

        Application.DoEvents()

        AllDrillsOff()

        TurnOffOutput(ROLL_S_IN)
        ClearAllClamps()
        TurnOffOutput(ROLL_S_OUT)
        ' The skip flags for the top, bottom and front stations are cleared so the next run starts
        ' with no station skipped.
        SkipTopFab1 = False
        SkipBottomFab1 = False
        SkipFrontFab1 = False
        AllClampsOff()

        OilPulseOff(OIL_TOP)
        OilPulseOff(OIL_FNT)
        OilPulseOff(OIL_BTM)
        OilPulseOff(OIL_BACK)

        Halt_ALL_Runs()

        Application.DoEvents()

        ' The first stop-button flag is cleared after runs are halted so the next job is not
        ' stopped at once.
        Stop_Button(0) = False

        'Pull both drills out
        pull_drills_out()

        'Stop all motors
        HaltAllMotors()

        If bHasMiter Then SMMove(0.25, mStroke)

        ' Both loader flags are cleared so a later job must load stock again.
        LOADER_TURNED_ON = False

        AUTO_LOADER_LOADED = False

        ' A short pause before switching screens lets the halt commands settle.
        Wait(0.1)

        ShowScreen(ShowScreenTypes.MainMenu, True, , True)
        Exit Sub

L0:
        SafelyDisplayError(Err.Description)

    End Sub

    ''' <summary>
    ''' Puts the machine in a safe state when Back is pressed. The button is disabled and the wait
    ''' cursor shown while it works, and both are restored on the normal and the error path.
    ''' </summary>
    Private Sub ctlBackButton1_MouseClickCustom(sender As Object, e As EventArgs) Handles ctlBackButton1.MouseClickCustom
        On Error GoTo L0

        ctlBackButton1.Enabled = False
        frmMain.Cursor = Cursors.WaitCursor

        'Make sure all drills are off and all output go off

        pull_drills_out()

        TurnOffAllOutput()

        If bHasMiter Then SMMove(0.25, mStroke)


        LOADER_TURNED_ON = False

        AUTO_LOADER_LOADED = False

        ' The finish box is returned to its saved height itxtFinishHeight.
        txtFinish.Height = itxtFinishHeight

        ctlBackButton1.Enabled = True
        frmMain.Cursor = Cursors.Default

        Exit Sub
L0:
        SafelyDisplayError(Err.Description)

        ctlBackButton1.Enabled = True
        frmMain.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Same shutdown as the Back button, run for the main-menu button.
    ''' </summary>
    Private Sub ctlMainMenuButton1_MouseClickCustom(sender As Object, e As EventArgs) Handles ctlMainMenuButton1.MouseClickCustom
        On Error GoTo L0

        ctlMainMenuButton1.Enabled = False
        frmMain.Cursor = Cursors.WaitCursor

        'Make sure all drills are off and all output go off

        pull_drills_out()

        TurnOffAllOutput()

        If bHasMiter Then SMMove(0.25, mStroke)

        LOADER_TURNED_ON = False

        AUTO_LOADER_LOADED = False

        txtFinish.Height = itxtFinishHeight

        ctlMainMenuButton1.Enabled = True
        frmMain.Cursor = Cursors.Default

        Exit Sub
L0:
        SafelyDisplayError(Err.Description)
        ctlMainMenuButton1.Enabled = True
        frmMain.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Opens the numeric keypad with the current stock size and accepts the entry only if it is not
    ''' below the minimum cut length.
    ''' </summary>
    Private Sub btnChangeMillSize_Click(sender As Object, e As EventArgs) Handles btnChangeMillSize.Click
        frmKeypad.sValue = txtStockSize.Text
        frmKeypad.bPassCode = False
        frmKeypad.ShowDialog()

        'Make sure stock size does not get set smaller than the min length for cutting the extrusion
        If frmKeypad.sValue < Val(txtMinLength.Text) Then
            OPTMSG("STOCK SIZE MUST BE GREATER THAN MINIMUM LENGTH", False)
            Exit Sub
        End If

        txtStockSize.Text = frmKeypad.sValue
    End Sub

    ''' <summary>
    ''' Shuts the machine down like Back and then shows the main menu directly.
    ''' </summary>
    Private Sub btnExit_Click(sender As Object, e As EventArgs) Handles btnExit.Click
        pull_drills_out()

        TurnOffAllOutput()

        If bHasMiter Then SMMove(0.25, mStroke, False, False, 0, False)

        LOADER_TURNED_ON = False
        AUTO_LOADER_LOADED = False
        ShowScreen(ShowScreenTypes.MainMenu, True, True, True)
    End Sub

    ''' <summary>
    ''' Closes the time-log record for the current order, part and finish, or creates one, when
    ''' bTimeLog is set.
    ''' </summary>
    Private Sub LogJobTime(ByVal index As Integer)

        On Error GoTo L0
        Dim MyLog As DataCls
        Dim idx As Integer
        Dim drv As DataRowView
        Dim dr As DataRow
        Dim sQuery As String

        If Not bTimeLog Then Exit Sub


        EndTime = Now

        'Check to see if time log record already created
        sQuery = "SELECT * FROM JobTimeLog WHERE OrderID = " & FabRun.OrderID & " AND PartName = '" & Replace(FabRun.PartName, "'", "''") & "'"
        ' Rows are matched on OrderID and PartName in SQL; the finish is matched afterwards by
        ' sorting the view on Finish and using Find, which returns -1 when absent.
        MyLog = New DataCls(sQuery, DataDB, True, True, , False)
        MyLog.DT.DefaultView.Sort = "Finish"
        idx = MyLog.DT.DefaultView.Find(FabRun.Finish)

        If idx <> -1 Then   'update existing record
            drv = MyLog.DT.DefaultView(idx)
            ' Times are stored as text in MM/dd/yyyy HH:mm form.
            drv("EndTime") = EndTime.ToString("MM/dd/yyyy HH:mm")
            drv("Complete") = True
            drv.EndEdit()
        Else
            'Create New Record
            dr = MyLog.DT.NewRow
            dr("OrderID") = FabRun.OrderID
            dr("OrderName") = FabRun.OrderName
            dr("PartName") = FabRun.PartName
            dr("Finish") = FabRun.Finish
            ' StartTime is not set in this method; the value already held in the field is written.
            dr("StartTime") = StartTime.ToString("MM/dd/yyyy HH:mm")
            dr("EndTime") = EndTime.ToString("MM/dd/yyyy HH:mm")
            MyLog.AddRow(dr)
        End If


        MyLog.UpdateTable()
        MyLog.Dispose()
        MyLog = Nothing

        Exit Sub
L0:
        SafelyDisplayError(Err.Description)


    End Sub

    ''' <summary>
    ''' Adds one pattern's seconds and piece count to today's log row for the order, part and
    ''' finish, or starts a new row.
    ''' </summary>
    Private Sub LogPatternTime(ByVal SecondsTaken As Double, ByVal Quantity As Integer)

        On Error GoTo L0
        Dim MyLog As DataCls
        Dim idx As Integer
        Dim drv As DataRowView
        Dim dr As DataRow
        Dim sQuery As String

        If Not bTimeLog Then Exit Sub

        EndTime = Now

        'Check to see if time log record already created
        sQuery = "SELECT * FROM JobTimeLog WHERE OrderID = " & FabRun.OrderID & " AND PartName = '" & Replace(FabRun.PartName, "'", "''") & "' AND StartTime >= '" & FormatDateTime(Now, DateFormat.ShortDate) & " 12:00:00 AM" & "'"
        MyLog = New DataCls(sQuery, DataDB, True, True, , False)
        MyLog.DT.DefaultView.Sort = "Finish"
        idx = MyLog.DT.DefaultView.Find(FabRun.Finish)

        If idx <> -1 Then   'update existing record
            drv = MyLog.DT.DefaultView(idx)
            drv("EndTime") = EndTime.ToString("MM/dd/yyyy HH:mm")
            ' Totals accumulate; for example a row holding 120 seconds and quantity 5, plus 30
            ' seconds and 2 pieces, becomes 150 seconds and quantity 7, and TimeTaken is rebuilt
            ' from the new total.
            drv("SecondsTaken") = NullCheckNum(drv("SecondsTaken"), 0) + SecondsTaken
            drv("TimeTaken") = SecondsToString(drv("SecondsTaken"))
            drv("Quantity") = NullCheckNum(drv("Quantity"), 0) + Quantity
            drv.EndEdit()
        Else
            'Create New Record
            dr = MyLog.DT.NewRow
            dr("OrderID") = FabRun.OrderID
            dr("OrderName") = FabRun.OrderName
            dr("PartName") = FabRun.PartName
            dr("Finish") = FabRun.Finish
            dr("StartTime") = StartTime.ToString("MM/dd/yyyy HH:mm")
            dr("EndTime") = EndTime.ToString("MM/dd/yyyy HH:mm")
            dr("TimeTaken") = SecondsToString(SecondsTaken)
            dr("SecondsTaken") = SecondsTaken
            dr("Quantity") = Quantity
            MyLog.AddRow(dr)
        End If

        MyLog.UpdateTable()
        MyLog.Dispose()
        MyLog = Nothing

        Exit Sub
L0:
        SafelyDisplayError(Err.Description)


    End Sub

    ''' <summary>
    ''' Writes the order's JobTimeLog rows to a CSV file named from the order name and today's date,
    ''' overwriting any earlier file of that name.
    ''' </summary>
    Private Sub CreateLogFile()


        On Error GoTo L0

        If Not bTimeLog Then Exit Sub

        Dim NewView As DataView
        Dim CSVString As String
        Dim row As Integer
        Dim col As Integer


        ' Only the columns at positions 2 to 7 of the JobTimeLog table are exported, by ordinal,
        ' so a change in the table's column order changes the file.
        Dim scol() As Integer = {2, 3, 4, 5, 6, 7}

        NewView = GetDataView("SELECT * FROM JobTimeLog WHERE OrderID = " & FabRun.OrderID, DataDB)
        Stopwatch1.Stop()


        CSVString = ""
        NewView.RowFilter = ""
        For row = 0 To NewView.Count - 1
            ' The header is written only with the first row, so an order with no log rows produces
            ' an empty file.
            If row = 0 Then
                For col = 0 To scol.Count - 1
                    If col = 0 Then
                        CSVString = NewView.Table.Columns(scol(col)).ColumnName
                    Else
                        CSVString = CSVString & "," & NewView.Table.Columns(scol(col)).ColumnName
                    End If
                Next
                CSVString = CSVString & vbCrLf
            End If

            For col = 0 To scol.Count - 1
                If col = 0 Then
                    ' The first value of each data line is prefixed with an apostrophe.
                    CSVString = CSVString & "'" & NewView(row)(scol(col)).ToString
                Else
                    CSVString = CSVString & "," & NewView(row)(scol(col)).ToString
                End If
            Next

            CSVString = CSVString & vbCrLf

        Next


        If My.Computer.FileSystem.DirectoryExists(FabLogLocation) Then

            ' Slashes in the short date are replaced with dashes so the date can sit in a file
            ' name.
            My.Computer.FileSystem.WriteAllText(FabLogLocation & "\" & FabRun.OrderName & "-Date " & Now.Date.ToShortDateString.Replace("/", "-") & ".csv", CSVString, False)
        Else
            CreateLogPath(CSVString)
        End If

        Exit Sub
L0:
        SafelyDisplayError(Err.Description)

    End Sub

    ''' <summary>
    ''' Asks the user where to save the CSV, stores the chosen folder in FabLogLocation for later
    ''' exports and writes ExportFile there.
    ''' </summary>
    Private Sub CreateLogPath(ByVal ExportFile As String)

        On Error GoTo L0

        Dim MyFile As String
        Dim MyDialogBox As SaveFileDialog
        Dim strPath() As String
        Dim idx As Integer

        MyDialogBox = New SaveFileDialog

        With MyDialogBox
            .FileName = FabRun.OrderName & "-Date " & Now.Date.ToShortDateString.Replace("/", "-") & ".csv"
            .DefaultExt = ".csv"
            .Filter = "CSV Files (*.CSV)|*.csv"
            .FilterIndex = 1
            .Title = "Set Time Log Location:"
            .InitialDirectory = "C:\"
            ' The dialog result is not checked; whatever FileName holds afterwards is used.
            .ShowDialog()
        End With

        MyFile = MyDialogBox.FileName
        ' The folder is rebuilt from all path segments except the last; for example
        ' C:\Logs\Run.csv splits into three parts and yields C:\Logs.
        strPath = MyFile.Split("\")

        FabLogLocation = ""
        For idx = 0 To strPath.Count - 2
            If idx = 0 Then
                If MyFile.Substring(0, 2) = "\\" Then
                    FabLogLocation = "\\" & strPath(idx)
                Else
                    FabLogLocation = strPath(idx)
                End If
            Else
                FabLogLocation = FabLogLocation & "\" & strPath(idx)
            End If
        Next

        ' Update_defaults runs after FabLogLocation has been changed.
        Update_defaults()
        MyDialogBox.Dispose()
        My.Computer.FileSystem.WriteAllText(MyFile, ExportFile, False)

        Exit Sub

L0:
        SafelyDisplayError(Err.Description)

    End Sub

End Class
