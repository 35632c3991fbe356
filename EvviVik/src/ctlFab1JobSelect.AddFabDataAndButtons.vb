' Handles the job-selection screen's buttons, checkboxes and estimate timer, and turns rows of
' fabrication operations into rows of a fab-data table. AddFabData walks each operation row,
' offsets its Y from the part's start position (mirrored when the part is flipped), keeps a
' running maximum depth, copies material sizes from the matching extrusion row, maps the operation
' name to a short code and appends the row. Run-time estimation starts a worker thread with the
' selected order's key, and a timer polls the shared sEstimateStatus string and writes it into the
' grid row saved in EstimateRow. Several handlers reuse frmKeypad and clear its sValue first, so
' an empty value after the dialog closes means the user cancelled.
Option Explicit On
Imports Microsoft.VisualBasic
Imports System
Imports System.Data.OleDb
Imports System.Runtime.InteropServices
Imports System.IO.Path
Imports System.Threading
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic.ControlChars
Partial Public Class ctlFab1JobSelect
    Inherits BaseUC

    ''' <summary>
    ''' Cancelling the dialog leaves RSMultiDBLocation unchanged and skips Update_defaults. DoEvents
    ''' after setting the wait cursor lets the cursor change appear before Update_defaults runs.
    ''' </summary>
    Private Sub btnPrideLixDB_Click(sender As Object, e As System.EventArgs) Handles btnPrideLixDB.Click
        Dim dlg As New OpenFileDialog
        dlg.InitialDirectory = "C:"
        dlg.Title = "SELECT PRIDELIX MULTI_DATA DATABASE"
        dlg.DefaultExt = ".mdf"
        If dlg.ShowDialog = DialogResult.OK Then
            frmMain.Cursor = Cursors.WaitCursor
            My.Application.DoEvents()
            RSMultiDBLocation = dlg.FileName
        Else
            Exit Sub
        End If
        Call Update_defaults()
    End Sub

    ''' <summary>
    ''' Returns True only when every operation row has been appended. It returns False, the Boolean
    ''' default, when an error is caught or the circle check stops the loop, and rows added before
    ''' that point stay in dcFabData.DT. An iFind of -1 means no extrusion row matched, so the
    ''' material columns are left unset.
    ''' </summary>
    Private Function AddFabData(ByVal OrderID As Integer,
                                ByVal TempCutlistID As String,
                                ByVal dvFabOperations As DataView,
                                ByRef dcFabData As DataCls,
                                ByVal dvExtrusion As DataView,
                                ByVal iFind As Integer,
                                ByVal StartY As Single,
                                ByVal PartType As String,
                                ByVal CutLength As Single,
                                ByVal bFlipY As Boolean) As Boolean
        On Error GoTo SafeExit


        ' When flipped, the start is measured from the other end of the part: StartY 100 on a
        ' CutLength of 500 becomes 400.
        If bFlipY Then
            StartY = CutLength - StartY
        End If

        Dim iRow As Integer
        Dim drTemp As DataRow
        Dim PrevMaxDepth As Object = Nothing
        For iRow = 0 To dvFabOperations.Count - 1
            drTemp = dcFabData.DT.NewRow
            drTemp.Item("YLocation") = StartY
            drTemp.Item("OrderID") = OrderID
            drTemp.Item("TempCutlistID") = TempCutlistID
            drTemp.Item("XLocation") = dvFabOperations(iRow).Item("X LOC")
            Dim YLoc As Single = CSng(dvFabOperations(iRow).Item("Y LOC") * -1)

            ' The two negations cancel when the part is not flipped, so Y LOC is added. When
            ' flipped it is subtracted. With StartY 100, CutLength 500 and Y LOC 20, this gives
            ' 120 unflipped and 380 flipped.
            If Not bFlipY Then
                YLoc = -1 * YLoc
            End If

            drTemp.Item("YLocation") = drTemp.Item("YLocation") + YLoc
            drTemp.Item("ZLocation") = dvFabOperations(iRow).Item("Z LOC")
            drTemp.Item("FabLocation") = dvFabOperations(iRow).Item("DIRECTION")
            drTemp.Item("Tool") = dvFabOperations(iRow).Item("TOOL")
            drTemp.Item("ToolDia") = dvFabOperations(iRow).Item("DRILL")
            drTemp.Item("Depth") = dvFabOperations(iRow).Item("DEPTH")
            ' MaxDepth holds a running maximum of DEPTH in dvFabOperations order, and null depths
            ' compare as 0. Depths 5, 3 and 8 give MaxDepth values of 5, 5 and 8.
            If iRow = 0 Then
                drTemp.Item("MaxDepth") = dvFabOperations(iRow).Item("DEPTH")
            Else
                If NullCheckNum(PrevMaxDepth, 0) < NullCheckNum(dvFabOperations(iRow).Item("DEPTH"), 0) Then
                    drTemp.Item("MaxDepth") = dvFabOperations(iRow).Item("DEPTH")
                Else
                    drTemp.Item("MaxDepth") = PrevMaxDepth
                End If
            End If
            PrevMaxDepth = drTemp.Item("MaxDepth")

            If iFind <> -1 Then
                drTemp.Item("MaterialHeight") = NullCheckSingle(dvExtrusion(iFind).Item("Height"))
                drTemp.Item("MaterialWidth") = NullCheckSingle(dvExtrusion(iFind).Item("Depth"))
                drTemp.Item("TopIPlane") = NullCheckSingle(dvExtrusion(iFind).Item("IPLANETOP"))
                drTemp.Item("FrontIPlane") = NullCheckSingle(dvExtrusion(iFind).Item("IPLANEFRONT"))
            End If
            ' An operation name not listed here leaves FabCode unset, while ActionDescriptor below
            ' still records the raw name.
            Select Case dvFabOperations(iRow).Item("FAB OPERATION")
                Case "CTSK"
                    drTemp.Item("FabCode") = "CS"
                Case "DRILL"
                    drTemp.Item("FabCode") = "DR"
                Case "RECTANGLE", "BOX"
                    drTemp.Item("FabCode") = "RA"
                Case "CIRCLE"
                    drTemp.Item("FabCode") = "CL"
                Case "SLOT"
                    drTemp.Item("FabCode") = "OR"
            End Select
            drTemp.Item("ActionDescriptor") = dvFabOperations(iRow).Item("FAB OPERATION")
            drTemp.Item("Diameter") = dvFabOperations(iRow).Item("DIAMETER")
            ' LENGTH is stored as Width and WIDTH as Height. CenterX and CenterY come from the X
            ' and Z locations, not from Y.
            drTemp.Item("Width") = dvFabOperations(iRow).Item("LENGTH")

            drTemp.Item("Height") = dvFabOperations(iRow).Item("WIDTH")
            drTemp.Item("CenterX") = drTemp.Item("XLocation")
            drTemp.Item("CenterY") = drTemp.Item("ZLocation")
            drTemp.Item("Tap") = False


            drTemp.Item("2ndPass") = False
            drTemp.Item("Skip") = False
            drTemp.Item("Clockwise") = False
            drTemp.Item("SRAC") = False

            ' A circle more than 0.005 smaller than its tool ends the method before this row is
            ' added, so the result is False. Diameter 0.25 with ToolDia 0.3 gives -0.05 and stops
            ' the loop.
            If drTemp.Item("FabCode") = "CL" And Val(drTemp.Item("Diameter")) - Val(drTemp.Item("ToolDia")) < -0.005 Then
                Exit Function
            End If


            dcFabData.DT.Rows.Add(drTemp)
        Next
        AddFabData = True

        Exit Function
' An error on any row is reported through SafelyDisplayError, and the function returns False.
SafeExit:
        SafelyDisplayError(Err.Description, "")
        Exit Function
        Resume

    End Function

    ''' <summary>
    ''' Clears CurctlRecut's sWhere, if that control exists, before asking for an order. The entered
    ''' value then goes to ctlRecut.OrderLineWindow before the Recut screen is shown.
    ''' </summary>
    Private Sub btnRecut_Click(sender As System.Object, e As System.EventArgs) Handles btnRecut.Click
        frmKeypad.sValue = ""
        frmKeypad.bPassCode = False
        frmKeypad.ctlKeypad21.bIsOrder = True
        If Not CurctlRecut Is Nothing Then
            CurctlRecut.sWhere = ""
        End If
        frmKeypad.ShowDialog()
        If frmKeypad.sValue = "" Then
            Exit Sub
        End If
        ctlRecut.OrderLineWindow = frmKeypad.sValue
        ShowScreen(ShowScreenTypes.Recut, True, False, True)
    End Sub

    Private Sub chkUseCustom_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkUseCustom.CheckedChanged
        ' Skipping the update while bLoadingScreen is set keeps check changes made during loading
        ' from overwriting bUseCustomMerge.
        If Not bLoadingScreen Then
            bUseCustomMerge = chkUseCustom.Checked
        End If
    End Sub

    ''' <summary>
    ''' Checked shows every order along with the IsComplete column. Unchecked hides that column,
    ''' filters to IsComplete = 0 and widens NAME from 50% to 65% of the grid width. Setting Checked
    ''' to the value it already has does not raise this event again.
    ''' </summary>
    Private Sub chkShowComplete_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkShowComplete.CheckedChanged
        With fg1
            If chkShowComplete.Checked Then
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
                dvOrders.RowFilter = "IsComplete = 0"
            End If
        End With
    End Sub

    Private Sub ctlBackButton1_MouseClickCustom(sender As Object, e As System.EventArgs) Handles ctlBackButton1.MouseClickCustom
        Call Update_defaults()
    End Sub

    Private Sub ctlMainMenuButton1_MouseClickCustom(sender As Object, e As System.EventArgs) Handles ctlMainMenuButton1.MouseClickCustom
        Call Update_defaults()
    End Sub

    ''' <summary>
    ''' Uses the PKey of the selected grid row both to mark the order complete and to set QTY_CUT to
    ''' QTY on all of its cutlist lines. On an error, btnCreateList is re-enabled.
    ''' </summary>
    Private Sub btnMarkComplete_Click(sender As Object, e As System.EventArgs) Handles btnMarkComplete.Click
        On Error GoTo SafeExit
        ExecuteSQL("UPDATE ORDERS Set IsComplete = 1 WHERE PKey = " & NullCheckLong(fg1.Item(fg1.Row, "PKey")), DataDB)
        ExecuteSQL("UPDATE Cutlist SET QTY_CUT = QTY WHERE OrderID = " & NullCheckLong(fg1.Item(fg1.Row, "PKey")), DataDB)
        Exit Sub
SafeExit:
        SafelyDisplayError(Err.Description, "")
        btnCreateList.Enabled = True
        Exit Sub
        Resume
    End Sub

    Private Sub btnRunTime_Click(sender As Object, e As System.EventArgs) Handles btnRunTime.Click
        ' Completed jobs are refused because the estimate only covers parts not yet cut.
        If fg1.Item(fg1.Row, "IsComplete") = True Then
            OPTMSG("Estimate run time does not work on completed jobs, it estimates the run time of parts that have not been cut yet.".ToUpper, False)
            Exit Sub
        End If
        btnRunTime.Enabled = False
        ExecuteSQL("DELETE FROM FabLog WHERE TimeTaken = '00:00:00'", DataDB)
        tmrEstimate.Start()
        Dim tr As New Thread(AddressOf EstimateRunTime)
        fg1.Item(fg1.Row, "EstimatedRunTime") = "ESTIMATING..."
        ' EstimateRow records the grid row so the timer writes results back to it even if the
        ' selection changes while the worker runs. The worker receives the PKey as its thread
        ' parameter.
        EstimateRow = fg1.Row
        tr.Start(fg1.Item(fg1.Row, "PKey"))
    End Sub

    Private Sub btnRefresh_Click(sender As Object, e As System.EventArgs) Handles btnRefresh.Click
        LoadOrders()
    End Sub

    ''' <summary>
    ''' When sEstimateStatus is Nothing, this only re-enables the button and the timer keeps
    ''' running.
    ''' </summary>
    Private Sub tmrEstimate_Tick(sender As Object, e As System.EventArgs) Handles tmrEstimate.Tick
        If sEstimateStatus Is Nothing = False Then
            ' Any text containing FAIL re-enables the button. The explanation box appears only
            ' while bEstimateMsgShown is still False.
            If sEstimateStatus.ToUpper.Contains("FAIL") Then
                btnRunTime.Enabled = True
                If bEstimateMsgShown = False Then
                    bEstimateMsgShown = True
                    MsgBox("Most likely reasons for estimate failure: " & CrLf & "- The optimization has failed. Be sure you have stock added for the job you would like to estimate." & CrLf &
                    "- You do not have enough past data in order to create estimates.")
                End If
            End If
            ' Text without ESTIMAT is treated as the final result: it is written, cleared and the
            ' timer stops. Text containing ESTIMAT is progress, so it is shown and polling
            ' continues.
            If sEstimateStatus.ToUpper.Contains("ESTIMAT") = False And sEstimateStatus <> "" Then
                fg1.Item(EstimateRow, "EstimatedRunTime") = sEstimateStatus
                sEstimateStatus = ""
                btnRunTime.Enabled = True
                tmrEstimate.Stop()
            ElseIf sEstimateStatus <> "" Then
                fg1.Item(EstimateRow, "EstimatedRunTime") = sEstimateStatus
            End If
        Else
            btnRunTime.Enabled = True
        End If
    End Sub

    Private Sub btnCancelOrder_Click(sender As Object, e As System.EventArgs) Handles btnCancelOrder.Click
        On Error GoTo SafeExit
        frmKeypad.sValue = ""
        frmKeypad.bPassCode = False
        frmKeypad.ctlKeypad21.bIsOrder = True
        frmKeypad.ShowDialog()
        If frmKeypad.sValue = "" Then
            Exit Sub
        End If
        Dim Order As String = frmKeypad.sValue
        ' Deletes every Cutlist row whose ProjectName starts with the entered text, so entering
        ' 123 also matches 1234. Single quotes are doubled to keep the text inside the SQL string
        ' literal.
        ExecuteSQL("DELETE FROM Cutlist WHERE ProjectName LIKE '" & Order.Replace("'", "''") & "%'", DataDB)
        OPTMSG("ORDER DELETED", False)

        Exit Sub
SafeExit:
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume
    End Sub

    ''' <summary>
    ''' Only the first character of MARKER is passed to COUNT_, as a character code. Asc raises an
    ''' error when MARKER is empty.
    ''' </summary>
    Function ASC_REPEAT(ByVal INSTRING As String, ByVal MARKER As String) As Integer
        Return COUNT_(INSTRING, Asc(MARKER))
    End Function

End Class
