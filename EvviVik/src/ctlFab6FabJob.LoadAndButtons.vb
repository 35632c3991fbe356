' Builds, shows and runs the fabrication job for the current cut pattern. LoadFabrications2 fills
' the fab-list grid in one of two ways: it restores the rows saved at an e-stop, or it works out
' the operations from dvPatternDetails and the stock length. Pattern and record buttons move
' through patterns and pieces, and the RowColChange handler then refreshes the part, die picture,
' finish and extrusion bars. btnStart_Click locks the screen, picks a run engine by RhinoVersion
' and unlocks when that call returns, while btnStop_Click and Halt_ALL_Runs stop outputs and
' motion. Most handlers send errors to SafelyDisplayError through On Error.
Imports System.IO
Imports EvviVik.modAlnoviaUtils
Imports EvviVik.modFabFunctions
Imports EvviVik.modOptimize
Imports EvviVik.modPartFunctions
Imports EvviVik.modTPSGlobals
Imports EvviVik.PID_TPS
Imports EvviVik.TPSUTIL
Imports EvviVik.YASKAWA

Partial Public Class ctlFab6FabJob
    Inherits BaseUC

    ''' <summary>
    ''' Returns at once while bFabRunning is set. The e-stop path keeps only unfinished rows of the
    ''' saved list and skips the recalculation. The normal path recomputes dvFabSeq and rebinds the
    ''' grid.
    ''' </summary>
    Public Sub LoadFabrications2()
        On Error GoTo LoadFabrications2_Error

        Dim lItemsToDelete As New Collections.ArrayList
        Dim dvPatLen As DataView

        'is there a fabrun already happening?
        If bFabRunning Then
            Exit Sub
        End If

        'Get part depth.
        Dim sPartDepth As Single = GetPartDepth(FabRun.PartName)

        'Do FabReview stuff. If we're resuming from an Estop then load the fabRun datasets from memory.
        Dim lEstop As Integer
        ' Resume applies only when the pattern number shown matches the one saved at the e-stop.
        ' Val reads leading digits, so an empty box gives 0 and never matches a saved pattern 1.
        If FabRun.EstopResume AndAlso Val(txtCurrentPattern.Text) = EStopResume.iPatternNumber Then
            lEstop = 1
        Else
            lEstop = 0
        End If
        If lEstop = 1 Then
            ' The new view has no filter over the saved table, so the DataView.Delete calls below
            ' mark rows deleted in that same table. EStopResume.dvFabList therefore sees the
            ' removals too.
            dvFabList = New DataView(EStopResume.dvFabList.Table, "", "", DataViewRowState.CurrentRows)
            Dim i As Integer
            For i = 0 To dvFabList.Count - 1
                If dvFabList.Item(i)("IsComplete") = True Then
                    lItemsToDelete.Add(i)
                End If
            Next
            ' Indexes were gathered in ascending order and are deleted highest first, so earlier
            ' deletes do not shift later ones. For example, with complete rows at 1 and 3, row 3
            ' goes first; deleting 1 first would move old row 3 to index 2.
            lItemsToDelete.Reverse()
            For i = 0 To lItemsToDelete.Count - 1
                dvFabList.Delete(lItemsToDelete(i))
            Next
            'order fablist
            dvFabList.Sort = "[Pusher Position] DESC"
            ShowFabList()
            Exit Sub
        End If

        'get the length and kerfs and such.
        dvPatLen = GetDataView("SELECT * FROM Patterns WHERE PKey = " & NullCheckLong(dvPatternDetails(0)!PatternID).ToString, DataDB, "", True)
        If dvPatLen.Count > 0 Then
            '.. try getting the length from the pattern master.
            txtStockSize.Text = NullCheckStr(dvPatLen(0)!PatternLength)
        End If

        'call into optimize and calc the pattern.
        dvFabSeq = CalculateFabRun(dvPatternDetails, Val(txtStockSize.Text), FabRun.PartName)
        SystemHalt = False

        ' Suspends grid repainting while the data source is swapped and the columns are formatted;
        ' it is paired with EndUpdate below.
        fgFabList.BeginUpdate()
        fgFabList.DataSource = Nothing

        'Set the fab list datasource to the extrusion list dataset.
        dvFabList = GetFabList(txtStockSize.Text, dvFabSeq)
        With fgFabList
            .DataSource = dvFabList
            .AllowDelete = True
            .AllowAddNew = False
            .AllowEditing = False
            .Cols.Fixed = 0
            .SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.RowRange
            .FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
            .ExtendLastCol = True

            ' Columns are looked up by name, so the table from GetFabList must contain every one
            ' of them or the handler runs with formatting half applied. Visible widths add up to
            ' 97% of the grid width, and ExtendLastCol fills the rest. With a 1000 px grid, Pusher
            ' Position gets 90 px and Done gets 40 px.
            .Cols("YShift").Visible = False
            .Cols("FabCode").Visible = False
            .Cols("FabID").Visible = False
            .Cols("Pusher Position").Width = fgFabList.Width * 0.09
            .Cols("Type").Width = fgFabList.Width * 0.11
            .Cols("Location").Width = fgFabList.Width * 0.08
            .Cols("XPosition").Width = fgFabList.Width * 0.07
            .Cols("YPosition").Width = fgFabList.Width * 0.07
            .Cols("ZPosition").Width = fgFabList.Width * 0.07
            .Cols("Width").Width = fgFabList.Width * 0.07
            .Cols("Height").Width = fgFabList.Width * 0.07
            .Cols("C-Diameter").Width = fgFabList.Width * 0.08
            .Cols("DrillDepth").Width = fgFabList.Width * 0.08
            .Cols("Angle").Width = fgFabList.Width * 0.07
            .Cols("StickEnd").Width = fgFabList.Width * 0.07
            .Cols("IsComplete").Width = fgFabList.Width * 0.04
            .Cols("C-Diameter").Caption = "C-DIA"
            .Cols("Pusher Position").Caption = "Pusher Pos"
            .Cols("XPosition").Caption = "X"
            .Cols("YPosition").Caption = "Y"
            .Cols("ZPosition").Caption = "Z"
            .Cols("DrillDepth").Caption = "Depth"
            .Cols("IsComplete").Caption = "Done"
            .Cols("StartTime").Visible = False
            .Cols("EndTime").Visible = False
            .Cols("HasCollision").Visible = False
            .Cols("T-Diameter").Visible = False

            .ExtendLastCol = True
        End With

        fgFabList.EndUpdate()
        ' Lets the rebound grid paint before control goes back to the caller.
        My.Application.DoEvents()

        Exit Sub

LoadFabrications2_Error:

        SafelyDisplayError(Err.Description, "")

    End Sub

    ''' <summary>
    ''' Registers this instance in CurctlFab6FabJob before LoadPatterns runs. The Mfg test is
    ''' case-insensitive through ToUpper. For the listed machine versions, layout row 2 is set to 80
    ''' and row 4 is collapsed to height 0.
    ''' </summary>
    Private Sub ctlFab6FabJob_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CurctlFab6FabJob = Me
        'in progress. BottomMenu should be used in back for main menu button
        BottomMenu = tlpBottomMenu
        If Mfg.ToUpper.Contains("EVLETIA") Then
            picUser.Visible = True
            txtUserLevel.Visible = True
            txtUserName.Visible = True
        ElseIf RhinoVersion = RV.v545 Or RhinoVersion = RV.v100 Or RhinoVersion = RV.v100_Sigma5 Or RhinoVersion = RV.vRhinoPusher_1 Or RhinoVersion = RV.vRhinoStop_1 Or RhinoVersion = RV.vRhinoPusher_2 Or RhinoVersion = RV.vRhinoStop_2 Then
            TableLayoutPanel1.RowStyles(2).Height = 80
            TableLayoutPanel1.RowStyles(4).Height = 0

        End If

        LoadPatterns()
    End Sub

    Private Sub fgPatternDetails_RowColChange(sender As Object, e As EventArgs) Handles fgPatternDetails.RowColChange
        On Error GoTo fgPatternDetails_RowColChanged_Error

        ' Row 0 is the header and -1 means no selection, so only data rows refresh the fields. The
        ' NAME check exits when the grid has no such column.
        If fgPatternDetails.Row < 1 Then Exit Sub
        If Not fgPatternDetails.Cols.Contains("NAME") Then Exit Sub
        Dim dvDieImage As DataView
        txtPartNumber.Text = NullCheckStr(fgPatternDetails(fgPatternDetails.Row, "NAME"))

        ' The die is found by FabRun.PartName, not by the NAME of the selected row, with quotes
        ' doubled for the SQL literal. If no Extrusion row matches, picDie keeps its current
        ' image.
        dvDieImage = GetDataView("SELECT * FROM Extrusion WHERE Part_Name = '" & Replace(FabRun.PartName, "'", "''") & "'", DataDB, "", True)
        If dvDieImage.Count > 0 Then
            Dim dieimage As String = GetAppPath() & "\DIES\" & NullCheckStr(dvDieImage(0)!DIENAME) & ".jpg"
            If My.Computer.FileSystem.FileExists(dieimage) Then
                Dim imgDie As System.Drawing.Image
                ' Copying the decoded image into a new Bitmap means the picture no longer needs
                ' the file stream. Image.FromStream needs its stream to stay open for the life of
                ' the image, and this copy removes that need.
                Using stream As System.IO.Stream = System.IO.File.OpenRead(dieimage)
                    imgDie = New System.Drawing.Bitmap(System.Drawing.Image.FromStream(stream))
                    stream.Close()
                End Using
                picDie.Image = imgDie
            Else
                picDie.Image = Nothing
            End If
        End If
        ' If the finish text is wider than the box, the box becomes a wrapped two-line field at
        ' twice itxtFinishHeight. Otherwise it goes back to a single line at the base height.
        If (txtFinish.Width) < (GetStringWidth(NullCheckStr(fgPatternDetails(fgPatternDetails.Row, "FINISH")), txtFinish.Font)) Then
            txtFinish.Multiline = True
            txtFinish.WordWrap = True
            txtFinish.Height = itxtFinishHeight * 2

        Else
            txtFinish.Multiline = False
            txtFinish.Height = itxtFinishHeight
        End If
        txtFinish.Text = NullCheckStr(fgPatternDetails(fgPatternDetails.Row, "FINISH"))


        ' Redraws only the extrusion panels that are currently visible.
        If tlpExtrusion1.Visible Then ShowCurrentPiece(tlpExtrusion1)
        If tlpExtrusion2.Visible Then ShowCurrentPiece(tlpExtrusion2)
        If tlpExtrusion3.Visible Then ShowCurrentPiece(tlpExtrusion3)
        If tlpExtrusion4.Visible Then ShowCurrentPiece(tlpExtrusion4)
        If tlpExtrusion5.Visible Then ShowCurrentPiece(tlpExtrusion5)

        Exit Sub

fgPatternDetails_RowColChanged_Error:

        SafelyDisplayError(Err.Description, "")

    End Sub

    ''' <summary>
    ''' The run needs homed motors, and nothing changes if homing fails. Controls stay disabled for
    ''' the whole engine call. The screen is disposed only after that call returns normally. The
    ''' error path re-enables the same controls and leaves the screen open.
    ''' </summary>
    Private Sub btnStart_Click(sender As Object, e As EventArgs) Handles btnStart.Click
        On Error GoTo btnStart_Click_Error
        If Not CheckForHomedMotors("") Then
            'Yaskawa Home has been lost.
            OPTMSG("HOMING ROUTINE FAILED", False)
            Exit Sub
        End If

        Stopwatch1.Start()
        StartTime = Now
        frmMain.Cursor = Cursors.WaitCursor
        Panel2.Enabled = False
        Panel4.Enabled = False
        Panel5.Enabled = False
        btnExit.Enabled = False
        btnStart.Enabled = False
        ctlMainMenuButton1.Enabled = False
        ctlBackButton1.Enabled = False
        TableLayoutPanel14.Enabled = False
        'Set Oil pulse interval
        OilPulseSetInterval(OIL_TOP, tool(1).OilPPM)
        OilPulseSetInterval(OIL_FNT, tool(2).OilPPM)
        OilPulseSetInterval(OIL_BTM, tool(3).OilPPM)
        OilPulseSetInterval(OIL_BACK, tool(4).OilPPM)

        ' A fresh run starts from the first piece. When resuming from an e-stop, the current
        ' selection is kept.
        If fgPatternDetails.Row <> 1 And Not FabRun.EstopResume Then
            fgPatternDetails.Row = 1
            fgPatternDetails.Select(1, 1)
        End If
        'start the loader
        'run the pattern
        ConveyorProgramRUN(mConveyor, -1, False)
        ' Clears the loader flags before an engine starts. Halt_ALL_Runs clears the same pair.
        LOADER_TURNED_ON = False
        AUTO_LOADER_LOADED = False
        sCurrentOrder = FabRun.OrderName
        sCurrentPart = FabRun.PartName
        ' vRhinoPusher_1 runs no engine here. The stop variants use StopEngine. All other versions
        ' choose the multithreaded or single-thread engine by bMultiThreading.
        If RhinoVersion = RV.vRhinoPusher_1 Then
        ElseIf RhinoVersion = RV.vRhinoStop_1 Or RhinoVersion = RV.vRhinoStop_2 Then
            StopEngine()
        ElseIf bMultiThreading Then
            SmarterFab_Engine2()
        Else
            SingleThreadEngine()
        End If

        Panel2.Enabled = True
        Panel4.Enabled = True
        Panel5.Enabled = True
        btnExit.Enabled = True
        btnStart.Enabled = True
        ctlMainMenuButton1.Enabled = True
        ctlBackButton1.Enabled = True
        TableLayoutPanel14.Enabled = True

        DisposeScreen(ShowScreenTypes.Fab6FabJob)
        frmMain.Cursor = Cursors.Default

        Exit Sub
btnStart_Click_Error:

        SafelyDisplayError(Err.Description, "")
        Panel2.Enabled = True
        Panel4.Enabled = True
        Panel5.Enabled = True
        btnExit.Enabled = True
        btnStart.Enabled = True
        ctlMainMenuButton1.Enabled = True
        ctlBackButton1.Enabled = True
        TableLayoutPanel14.Enabled = True

        frmMain.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Turns off every output before halting the motors, then re-enables the controls that
    ''' btnStart_Click disabled. The Stop button itself is disabled while this runs.
    ''' </summary>
    Private Sub btnStop_Click(sender As Object, e As EventArgs) Handles btnStop.Click
        On Error GoTo btnStop_Click_Error
        btnStop.Enabled = False
        Me.Cursor = Cursors.WaitCursor

        TurnOffAllOutput()
        HaltAllMotors()

        Panel2.Enabled = True
        Panel4.Enabled = True
        Panel5.Enabled = True
        btnExit.Enabled = True
        btnStart.Enabled = True
        ctlMainMenuButton1.Enabled = True
        ctlBackButton1.Enabled = True
        TableLayoutPanel14.Enabled = True

        btnStop.Enabled = True

        frmMain.Cursor = Cursors.Default

        Exit Sub

btnStop_Click_Error:
        SafelyDisplayError(Err.Description, "")
    End Sub

    ''' <summary>
    ''' Manufacturers whose name contains BRIVATIA or EVLETIA get the standard label printed from
    ''' CutListID. All others get a Zebra tag built from the CUTLIST row.
    ''' </summary>
    Private Sub btnPrintTag_Click(sender As Object, e As EventArgs) Handles btnPrintTag.Click
        On Error GoTo btnPrintTag_Click_Error
        Dim sBarCode As String
        Dim sWork As String
        Dim llrow As Integer = fgPatternDetails.Row
        Dim dvTags As DataView
        Dim sRemarks As String
        If Mfg.ToUpper.Contains("BRIVATIA") Or Mfg.ToUpper.Contains("EVLETIA") Then
            PrintStandardEvletiaLabel(NullCheckLong(fgPatternDetails(llrow, "CutListID")))
        Else
            dvTags = GetDataView("SELECT PKey, Remarks, barcode, OrderName, FRAMESET, FRAMENAME, PartFunction, STICKID FROM CUTLIST WHERE PKEY = " & NullCheckLong(fgPatternDetails(llrow, "CutListID")).ToString, DataDB, "", True)
            sRemarks = ""
            If dvTags.Count > 0 Then
                sRemarks = NullCheckStr(dvTags(0)!REMARKS)
                sBarCode = NullCheckStr(dvTags(0)!barcode)
                ' Remarks that contain no caret are rebuilt as a caret-separated record: order,
                ' frameset, frame name, two zero fields, part function, stick id, then an empty
                ' field. An example result is "ORD^FS1^FR2^0^0^SILL^S7^^".
                If Not sRemarks.Contains("^") Then
                    sRemarks = NullCheckStr(dvTags(0)!OrderName) & "^"
                    sRemarks = sRemarks & NullCheckStr(dvTags(0)!FRAMESET) & "^"
                    sRemarks = sRemarks & NullCheckStr(dvTags(0)!FRAMENAME) & "^"
                    sRemarks = sRemarks & "0" & "^"
                    sRemarks = sRemarks & "0" & "^"
                    sRemarks = sRemarks & NullCheckStr(dvTags(0)!PartFunction) & "^"
                    sRemarks = sRemarks & NullCheckStr(dvTags(0)!STICKID) & "^"
                    sRemarks = sRemarks & "^"
                End If
            Else
                sRemarks = ""
                sBarCode = ""
            End If
            ' The work field joins the stick id and the barcode, for example "12_ABC123". It is
            ' just "12_" when there is no barcode.
            sWork = NullCheckStr(fgPatternDetails(llrow, "StickID")) & "_" & sBarCode
            PrintZebraTag(FabRun.PartName, FabRun.OrderName, Val(fgPatternDetails(llrow, "Length")).ToString, sWork, sRemarks, txtFinish.Text, txtCurrentPattern.Text, NullCheckLong(fgPatternDetails(llrow, "QTY")), 0, CInt(dvTags(0)!PKey))
            dvTags.Dispose()
            dvTags = Nothing
        End If
        Exit Sub

btnPrintTag_Click_Error:

        SafelyDisplayError(Err.Description, "")

    End Sub

    Private Sub btnPrevPattern_Click(sender As Object, e As EventArgs) Handles btnPrevPattern.Click
        On Error GoTo btnPrevPattern_Click_Error

        Me.Enabled = False
        Me.Cursor = Cursors.WaitCursor
        ' Val then CInt rounds the text, so "2.6" is read as 3. The number only goes down while it
        ' is above 1. The whole control is disabled while the details reload.
        If CInt(Val(txtCurrentPattern.Text.Trim)) > 1 Then
            txtCurrentPattern.Text = CInt(Val(txtCurrentPattern.Text.Trim)) - 1
            LoadPatternDetails()
            fgPatternDetails.Row = 1
            fgPatternDetails.Select(1, 1)
        End If
        Me.Enabled = True
        Me.Cursor = Cursors.Default

        Exit Sub

btnPrevPattern_Click_Error:

        SafelyDisplayError(Err.Description, "")

    End Sub

    Public Sub btnNextPattern_Click(sender As Object, e As EventArgs) Handles btnNextPattern.Click
        'Change the pattern number.

        On Error GoTo btnNextPattern_Click_Error
        Me.Cursor = Cursors.WaitCursor

        ' Moves forward only while the current number is below txtTotalPatterns, then reloads the
        ' details and selects the first piece.
        If CInt(Val(txtCurrentPattern.Text.Trim)) < CInt(Val(txtTotalPatterns.Text.Trim)) Then
            txtCurrentPattern.Text = CInt(Val(txtCurrentPattern.Text.Trim)) + 1
            LoadPatternDetails()

            fgPatternDetails.Row = 1
            fgPatternDetails.Select(1, 1)
        End If

        Me.Cursor = Cursors.Default

        Exit Sub

btnNextPattern_Click_Error:

        SafelyDisplayError(Err.Description, "")

    End Sub

    ''' <summary>
    ''' Draws the stick as one column per segment, each sized as a percentage of the stock length.
    ''' The segments are the leading trim, each piece length from rows 1 onward, and the drop plus
    ''' FabRun.TrailTrim. For stock 240 with trim 0.5, pieces 100 and 120, drop 19 and trail trim
    ''' 0.5, the widths are 0.21%, 41.67%, 50% and 8.125%.
    ''' </summary>
    Private Sub ShowExtrusion(tlpExtrusion As TableLayoutPanel)
        On Error GoTo ShowExtrusion_Error
        Dim iStockSize As Single
        Dim iEndTrim As Single
        Dim iDropSize As Single
        Dim sName As String
        Dim lLenCtr As Integer
        Dim nCtr As Integer
        Dim nPanel As Panel
        Dim pad As Padding
        iStockSize = Val(txtStockSize.Text)
        iEndTrim = Val(txtTrim.Text)
        iDropSize = Val(txtDrop.Text)
        'First lets get the lengths.

        Dim iLenList As New List(Of Single)
        iLenList.Add(Val(txtTrim.Text))
        For nCtr = 1 To fgPatternDetails.Rows.Count - 1
            iLenList.Add(Val(fgPatternDetails.Rows(nCtr)("Length")))
        Next
        iLenList.Add(Val(txtDrop.Text) + FabRun.TrailTrim)
        ' Left-to-right feed reverses the list, so the drop comes first and the trim last. The
        ' colour branches below mirror this order.
        If FEED_LEFT_TO_RIGHT Then iLenList.Reverse()

        tlpExtrusion.SuspendLayout()
        tlpExtrusion.GrowStyle = TableLayoutPanelGrowStyle.AddColumns
        tlpExtrusion.ColumnStyles.Clear()
        ' Clearing the column styles and controls removes the previous bars, so repeated calls do
        ' not stack columns.
        tlpExtrusion.Controls.Clear()
        tlpExtrusion.CellBorderStyle = TableLayoutPanelCellBorderStyle.Single

        pad = New Padding
        pad.All = 0
        pad.Left = 1
        pad.Right = 1

        For lLenCtr = 0 To iLenList.Count - 1
            sName = "panel" & lLenCtr
            Dim cs As New ColumnStyle
            nPanel = New Panel

            ' Trim is red. The drop is yellow when bUsableDrop is set and red otherwise. The piece
            ' next to the trim is blue and the other pieces are green. In reversed order that blue
            ' piece sits at Count-2.
            If Not FEED_LEFT_TO_RIGHT Then
                If lLenCtr = 0 Then
                    'this is the trim part
                    nPanel.BackColor = Color.Red
                ElseIf lLenCtr = iLenList.Count - 1 Then
                    'this is the drop
                    If Not bUsableDrop Then
                        nPanel.BackColor = Color.Red
                    Else
                        nPanel.BackColor = Color.Yellow
                    End If
                ElseIf lLenCtr = 1 Then
                    nPanel.BackColor = Color.Blue
                Else
                    'this is just extrusion

                    nPanel.BackColor = Color.Green
                End If
            Else
                If lLenCtr = 0 Then
                    'this is the drop piece
                    If Not bUsableDrop Then
                        nPanel.BackColor = Color.Red
                    Else
                        nPanel.BackColor = Color.Yellow
                    End If
                ElseIf lLenCtr = iLenList.Count - 1 Then
                    'this is the trim
                    nPanel.BackColor = Color.Red
                ElseIf lLenCtr = iLenList.Count - 2 Then
                    'this is just extrusion
                    nPanel.BackColor = Color.Blue
                Else
                    nPanel.BackColor = Color.Green
                End If
            End If

            cs.SizeType = SizeType.Percent
            cs.Width = (iLenList(lLenCtr) / iStockSize) * 100

            tlpExtrusion.ColumnStyles.Add(cs)
            '' add the panel to the first row of the new column
            nPanel.AutoSize = False
            nPanel.Dock = DockStyle.Fill
            nPanel.BorderStyle = BorderStyle.FixedSingle
            nPanel.Name = sName
            nPanel.Padding = pad
            nPanel.Margin = pad
            ' Each panel goes in row 0 of its own column, and GrowStyle AddColumns lets the table
            ' add columns beyond its designed count.
            tlpExtrusion.Controls.Add(nPanel, lLenCtr, 0)
        Next
        tlpExtrusion.ResumeLayout()

        Exit Sub

ShowExtrusion_Error:

        SafelyDisplayError(Err.Description, "")

    End Sub

    Public Sub btnNextRecord_Click(sender As Object, e As EventArgs) Handles btnNextRecord.Click
        ' Moves down only when a later row exists. No error handler is needed because the bounds
        ' are checked first.
        If fgPatternDetails.Row > -1 And fgPatternDetails.Rows.Count - 1 >= fgPatternDetails.Row + 1 Then
            fgPatternDetails.Select(fgPatternDetails.Row + 1, 1)
        End If

    End Sub

    Private Sub btnPrevRecord_Click(sender As Object, e As EventArgs) Handles btnPrevRecord.Click
        ' The target must be row 1 or later, so this never selects the header row.
        If fgPatternDetails.Row > -1 And fgPatternDetails.Rows.Count > 2 And fgPatternDetails.Row - 1 >= 1 Then
            fgPatternDetails.Select(fgPatternDetails.Row - 1, 1)
        End If

    End Sub

    ''' <summary>
    ''' Retracts the drills and stops the oilers before any motion command. On miter machines it
    ''' moves the stroke axis to 0.25, then halts the pusher. It also clears the same loader flags
    ''' that btnStart_Click resets.
    ''' </summary>
    Private Sub Halt_ALL_Runs()
        On Error GoTo Halt_ALL_Runs_Error

        'L12 OUTPUT FOR oilers
        pull_drills_out()
        StopAllOilers()
        If bHasMiter Then
            SMMove(0.25F, mStroke, False, False, 0.0F, False)
        End If
        SMHalt(mPusher, False)
        lblStatus.Text = "PATTERN STOPPED"
        LOADER_TURNED_ON = False
        AUTO_LOADER_LOADED = False

        Exit Sub

Halt_ALL_Runs_Error:

        SafelyDisplayError(Err.Description, "")

    End Sub
End Class
