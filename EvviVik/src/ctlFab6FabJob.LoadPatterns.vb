' Loads the current order's cut patterns into the fabrication job screen and keeps its
' pattern-detail and fabrication grids in step. LoadPatterns sets up the header, the user panel
' and the pattern number range, then calls LoadPatternDetails. The range comes from the database,
' or from the EStopResume snapshot when a stopped run is being resumed. LoadPatternDetails fills
' the cut-list grid for the number in txtCurrentPattern, works out stick count, trim, minimum
' length, drop and yield, shows the matching extrusion panels, and ends by calling
' LoadFabrications2. LoadFabrications fills the fabrication grid for the selected cut-list row,
' leaving out skipped sides and skipped fab keys.
Partial Public Class ctlFab6FabJob
    Inherits BaseUC

    Public Sub LoadPatterns()
        On Error GoTo PROC_ERR
        ' Timer1 is started before any step that can fail, so it runs even when the handler is
        ' reached.
        Timer1.Start()

        ' The user panel is shown and filled only when Mfg contains this marker text, compared
        ' case-insensitively through ToUpper.
        If Mfg.ToUpper.Contains("EVLETIA") Then
            Me.picUser.Visible = True
            Me.txtUserLevel.Visible = True
            Me.txtUserName.Visible = True

            ' Single quotes are doubled so the user ID stays inside the SQL literal. With no
            ' matching row, the name and photo are left as they were, but the level text below is
            ' still set.
            Dim dv As DataView = GetDataView("SELECT * FROM Users WHERE UserID = '" & Replace(CurrentUserID, "'", "''") & "'", DataDB, "", True)
            If dv.Count > 0 Then
                Me.txtUserName.Text = dv(0)("FirstName") & " " & dv(0)("LastName")
                Me.picUser.ImageLocation = NullCheckStr(dv(0)("PhotoLocation"))
            End If

            Me.txtUserLevel.Text = "Level " & CurrentClearanceLevel
        End If


        Me.Enabled = True
        Me.lblCutListName.Text = "CUT LIST (" & FabRun.OrderName & ")"
        itxtFinishHeight = Me.txtFinish.Height

        Me.btnPullList.Enabled = True

        'Get the first and last Pattern numbers to use in Next/Previous

        If FabRun.EstopResume Then
            ' On resume the view covers the saved pattern table with no filter or sort, so its
            ' first row must carry the MinNum and MaxNum columns read below.
            dvPatterns = New DataView(EStopResume.dvPatterns.Table, "", "", DataViewRowState.CurrentRows)
        Else
            ' An aggregate query without GROUP BY returns one row even when the order has no
            ' patterns, so the Count check passes and null values go through NullCheckLong.
            dvPatterns = GetDataView("SELECT MIN(PatternNumber) AS MinNum, MAX(PatternNumber) AS MaxNum FROM Patterns WHERE (OrderID = " & FabRun.OrderID.ToString & ")", DataDB, "", True)
        End If


        If dvPatterns.Count > 0 Then
            ' The current box starts at the lowest pattern number and the total box shows the
            ' highest number, not a count; for patterns 3 to 9 they show 3 and 9.
            Me.txtCurrentPattern.Text = NullCheckLong(dvPatterns.Item(0).Item("MinNum")).ToString
            Me.txtTotalPatterns.Text = NullCheckLong(dvPatterns.Item(0).Item("MaxNum")).ToString
        Else
            Me.txtCurrentPattern.Text = "0"
            Me.txtTotalPatterns.Text = "0"
        End If

        If FabRun.MatchPart <> "" Then
            ' The dialog is modal, so pattern details are not loaded until it closes.
            frmMatchPart.ShowDialog()
        End If


        ' The clearance level is compared as the string "1"; only that level loses the mill size
        ' button.
        If CurrentClearanceLevel = "1" Then
            Me.btnChangeMillSize.Enabled = False
        Else
            Me.btnChangeMillSize.Enabled = True
        End If

        If FabRun.EstopResume Then
            ' This runs after the range is set, so LoadPatternDetails opens on the pattern where
            ' the run stopped.
            Me.txtCurrentPattern.Text = EStopResume.iPatternNumber
        End If

        LoadPatternDetails()


        Exit Sub
PROC_ERR:
        ' After the message the sub exits, so LoadPatternDetails is not called for this load.
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume
    End Sub

    Public Sub LoadPatternDetails()
        On Error GoTo PROC_ERR

        ' Cleared first so that an error partway through leaves it False.
        bUsableDrop = False

        ' Paired with EndUpdate after the resume step, or in the error handler.
        fgPatternDetails.BeginUpdate()
        ' Saved details are used only while resuming and only for the stopped pattern; moving to
        ' any other pattern reads the database. Val then CInt turns "12 " into 12 and non-numeric
        ' text into 0.
        If FabRun.EstopResume And Val(Me.txtCurrentPattern.Text) = EStopResume.iPatternNumber Then
            dvPatternDetails = New DataView(EStopResume.dvPatternDetails.Table, "PatternNumber = " & CInt(Val(txtCurrentPattern.Text.Trim)).ToString, "", DataViewRowState.CurrentRows)
        Else
            dvPatternDetails = GetDataView("SELECT * FROM PatternDetails WHERE (OrderID = " & FabRun.OrderID.ToString &
                                ") AND (FINISH = '" & FabRun.Finish.Replace("'", "''") & "') AND (NAME = '" & FabRun.PartName.Replace("'", "''") &
                                "') AND PatternNumber = " & CInt(Val(txtCurrentPattern.Text.Trim)).ToString, DataDB, "", True)
        End If

        With fgPatternDetails
            .DataSource = dvPatternDetails
            .AllowDelete = True
            .AllowAddNew = False
            .AllowEditing = False
            .Cols.Fixed = 0

            .SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
            .FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
            .ExtendLastCol = True

            .Cols("PKey").Visible = False

            ' The three arrays are parallel, so index i gives field, caption and width percent;
            ' the widths add to 96 and ExtendLastCol fills the rest.
            Dim arFieldList() As String = Split("LENGTH,Remarks,StickID,BIN_INFO,CutlistName", ",")
            Dim arHeaders() As String = Split("LENGTH,REMARKS,ID,BIN,CUTLIST", ",")
            Dim arWidths() As String = Split("12,24,15,25,20", ",")

            Dim i As Integer

            ' Every column is hidden first, so any extra column returned by SELECT * stays hidden
            ' and only the listed ones reappear.
            For i = 0 To .Cols.Count - 1
                .Cols(i).Visible = False
            Next

            For i = 0 To arFieldList.Count - 1
                .Cols(arFieldList(i)).Visible = True
                .Cols(arFieldList(i)).Caption = arHeaders(i)
                ' A width is a share of the grid's current width; for a 500 px grid, LENGTH gets
                ' 500 * 0.12 = 60.
                .Cols(arFieldList(i)).Width = .Width * (CDbl(arWidths(i)) / 100)
            Next
        End With

        Dim matchMultipliers As String()
        Dim totLength As Single
        Dim totCutLen As Single
        Dim TotalStickCount As Integer


        Dim index As Integer

        ' Reset to "0" so that a pattern with no rows or no pattern record does not keep the
        ' previous pattern's values.
        txtDrop.Text = "0"
        txtMinLength.Text = "0"
        txtStockSize.Text = "0"
        txtTrim.Text = "0"
        txtYield.Text = "0"
        ' MatchMultiplier holds pipe-separated counts that are added to Multiplier, with zero
        ' entries counted as 1; Multiplier 1 with "0|2" gives 1 + 1 + 2 = 4.
        If NullCheckStr(FabRun.MatchMultiplier) <> "" Then
            matchMultipliers = FabRun.MatchMultiplier.Split("|"c)
            TotalStickCount = FabRun.Multiplier

            For index = 0 To matchMultipliers.Count - 1
                If CDbl(matchMultipliers(index)) = 0 Then
                    matchMultipliers(index) = 1
                End If
                TotalStickCount = TotalStickCount + CDbl(matchMultipliers(index))
            Next
        Else
            TotalStickCount = FabRun.Multiplier
        End If

        ' One stick cut several times adds the first detail row's QTY minus one; Multiplier 1 with
        ' QTY 3 gives 3. This path reads row 0, so it relies on the pattern having at least one
        ' detail row.
        If FabRun.Multiplier = 1 And FabRun.Multiples > 1 Then
            TotalStickCount = TotalStickCount + (dvPatternDetails.Item(0).Item("QTY") - 1)
        End If

        CurMultiples = 1

        ' Only these four machine versions switch to the extrusion layout, hiding the fab panel
        ' and fab list. A count of 1 shows tlpExtrusion1 alone, and counts 2 to 4 show that many
        ' panels starting at tlpExtrusion2. Any other count leaves the panels as they were.
        If RhinoVersion = RV.vRhinoPusher_1 Or RhinoVersion = RV.vRhinoStop_1 Or RhinoVersion = RV.vRhinoPusher_2 Or RhinoVersion = RV.vRhinoStop_2 Then
            Panel6.Visible = False
            fgFabList.Visible = False
            If TotalStickCount = 1 Then
                tlpExtrusion1.Visible = True
                tlpExtrusion2.Visible = False
                tlpExtrusion3.Visible = False
                tlpExtrusion4.Visible = False
                tlpExtrusion5.Visible = False
                TableLayoutPanel3.Dock = DockStyle.None
            End If

            If TotalStickCount = 2 Then
                tlpExtrusion1.Visible = False
                tlpExtrusion2.Visible = True
                tlpExtrusion2.BringToFront()
                tlpExtrusion3.Visible = True
                tlpExtrusion3.BringToFront()
                tlpExtrusion4.Visible = False
                tlpExtrusion5.Visible = False

                TableLayoutPanel3.Dock = DockStyle.Fill
                TableLayoutPanel1.RowStyles(2).Height = 46
                TableLayoutPanel1.RowStyles(3).Height = 11
                TableLayoutPanel1.RowStyles(4).Height = 43
            End If

            If TotalStickCount = 3 Then
                tlpExtrusion1.Visible = False
                tlpExtrusion2.Visible = True
                tlpExtrusion2.BringToFront()
                tlpExtrusion3.Visible = True
                tlpExtrusion3.BringToFront()
                tlpExtrusion4.Visible = True
                tlpExtrusion4.BringToFront()
                tlpExtrusion5.Visible = False

                TableLayoutPanel3.Dock = DockStyle.Fill
                TableLayoutPanel1.RowStyles(2).Height = 46
                TableLayoutPanel1.RowStyles(3).Height = 11
                TableLayoutPanel1.RowStyles(4).Height = 43
            End If

            If TotalStickCount = 4 Then
                tlpExtrusion1.Visible = False
                tlpExtrusion2.Visible = True
                tlpExtrusion2.BringToFront()
                tlpExtrusion3.Visible = True
                tlpExtrusion3.BringToFront()
                tlpExtrusion4.BringToFront()
                tlpExtrusion4.Visible = True
                tlpExtrusion5.Visible = True
                tlpExtrusion5.BringToFront()

                TableLayoutPanel3.Dock = DockStyle.Fill
                TableLayoutPanel1.RowStyles(2).Height = 46
                TableLayoutPanel1.RowStyles(3).Height = 11
                TableLayoutPanel1.RowStyles(4).Height = 43
            End If
        End If

        totLength = 0
        totCutLen = 0

        ' totLength sums the piece lengths and totCutLen adds one kerf per piece; pieces of 30 and
        ' 40 with a 0.125 kerf give 70 and 70.25.
        For index = 0 To dvPatternDetails.Count - 1
            totLength += NullCheckSingle(dvPatternDetails.Item(index).Item("Length"))
            totCutLen += NullCheckSingle(dvPatternDetails.Item(index).Item("Length")) + Saw_Kerf
        Next

        ' Minimum stock is the cut length plus both trims, less one kerf, leaving one kerf fewer
        ' than pieces; 70.25 + (1 + 1 - 0.125) = 72.125.
        txtMinLength.Text = (totCutLen + (FabRun.LeadTrim + FabRun.TrailTrim - Saw_Kerf)).ToString("0.###")
        txtTrim.Text = (FabRun.LeadTrim + FabRun.TrailTrim).ToString("0.###")

        If dvPatternDetails.Count > 0 Then
            ' The pattern record is found through the first detail row's PatternID. Its values
            ' replace the computed trim and supply stock size, drop and yield.
            Dim dv As DataView = GetDataView("SELECT * FROM Patterns WHERE PKey = " & NullCheckLong(dvPatternDetails.Item(0).Item("PatternID")).ToString, DataDB, "", True)

            If dv.Count > 0 Then
                ' Drop is stock length minus minimum length, for example 144 - 72.125 = 71.875; a
                ' negative result is clamped to 0.
                txtDrop.Text = NullCheckSingle(dv.Item(0).Item("PatternLength")) - NullCheckSingle(txtMinLength.Text.Trim)
                If Val(txtDrop.Text) < 0 Then
                    txtDrop.Text = "0"
                End If
                txtStockSize.Text = NullCheckStr(dv.Item(0).Item("PatternLength"))
                txtTrim.Text = NullCheckStr(dv.Item(0).Item("Trim"))
                ' Yield is stored as a fraction and shown as a percent, so 0.875 displays as 87.5.
                txtYield.Text = Format(NullCheckSingle(dv.Item(0).Item("Yield")) * 100, "####.0")
            End If
        End If

        ' If the minimum exceeds the stock by less than one kerf, it is snapped to the stock size;
        ' stock 144, minimum 144.1 and kerf 0.125 show 144. A larger excess is left as it is.
        If Val(Me.txtMinLength.Text) > Val(Me.txtStockSize.Text) Then
            If (Val(Me.txtMinLength.Text) - Val(Me.txtStockSize.Text)) < Saw_Kerf Then
                Me.txtMinLength.Text = Me.txtStockSize.Text
            End If
        End If

        ' For the stopped pattern, stock size and minimum length take the part's length saved at
        ' the stop, and the saved row is selected. The row-change handler is then called directly,
        ' so it runs for the restored selection.
        If FabRun.EstopResume And Val(Me.txtCurrentPattern.Text) = EStopResume.iPatternNumber Then
            txtStockSize.Text = EStopResume.CurrentPartLength
            FabRun.CurrentPartLength = EStopResume.CurrentPartLength
            txtMinLength.Text = txtStockSize.Text
            fgPatternDetails.Select(EStopResume.iPatternRow, 0)
            fgPatternDetails_RowColChange(Nothing, Nothing)
        End If

        fgPatternDetails.EndUpdate()


        ' When the drop is usable, yield counts it as used material: (71.875 + 70) / 144 * 100
        ' shows 98.5.
        bUsableDrop = CheckForUsableDrop(CSng(Val(txtDrop.Text)), FabRun.PartName, FabRun.Finish)
        If bUsableDrop Then
            txtYield.Text = Format(((Val(txtDrop.Text) + totLength) / Val(txtStockSize.Text)) * 100, "####.0")
        End If

        ' Each visible extrusion panel is drawn and then given its current piece, in panel order 1
        ' to 5.
        If tlpExtrusion1.Visible Then
            ShowExtrusion(tlpExtrusion1)
            ShowCurrentPiece(tlpExtrusion1)
        End If
        If tlpExtrusion2.Visible Then
            ShowExtrusion(tlpExtrusion2)
            ShowCurrentPiece(tlpExtrusion2)
        End If
        If tlpExtrusion3.Visible Then
            ShowExtrusion(tlpExtrusion3)
            ShowCurrentPiece(tlpExtrusion3)
        End If
        If tlpExtrusion4.Visible Then
            ShowExtrusion(tlpExtrusion4)
            ShowCurrentPiece(tlpExtrusion4)
        End If
        If tlpExtrusion5.Visible Then
            ShowExtrusion(tlpExtrusion5)
            ShowCurrentPiece(tlpExtrusion5)
        End If

        ' This raises a Multiplier of 0 to 1 only after the stick count has already been worked
        ' out from it.
        If FabRun.Multiplier = 0 Then
            FabRun.Multiplier = 1
        End If

        ' Called last, once the grid and all computed values are in place.
        LoadFabrications2()
        Exit Sub
PROC_ERR:
        fgPatternDetails.EndUpdate()
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume
    End Sub

    Public Sub LoadFabrications()
        On Error GoTo PROC_ERR

        Dim strWhere As String = ""
        Dim strSkipList As String

        Dim arFieldList() As String
        Dim arHeaders() As String
        Dim arWidths() As String

        Dim i As Integer

        strSkipList = ""

        ' A data row past row 0 must be selected and the grid must have a CutListID column;
        ' otherwise the fab grid is left unchanged.
        If fgPatternDetails.Row < 1 Then Exit Sub
        If fgPatternDetails.Cols.Contains("CutListID") = False Then Exit Sub

        ' The filter starts from the selected row's CutListID, and each Skip flag excludes one
        ' side. With top and back skipped it reads "(CutListID = 5) AND (FabLocation <> 'TOP') AND
        ' (FabLocation <> 'BACK')".
        strWhere = "(CutListID = " & NullCheckLong(fgPatternDetails.Item(fgPatternDetails.Row, "CutListID")).ToString & ")"
        If SkipTopFab1 Then
            strWhere = strWhere & " AND (FabLocation <> 'TOP')"
        End If
        If SkipFrontFab1 Then
            strWhere = strWhere & " AND (FabLocation <> 'FRONT')"
        End If
        If SkipBottomFab1 Then
            strWhere = strWhere & " AND (FabLocation <> 'BOTTOM')"
        End If
        If SkipBackFab1 Then
            strWhere = strWhere & " AND (FabLocation <> 'BACK')"
        End If

        ' Skipped keys are joined with commas into an IN list, so keys 12 and 15 give "AND NOT
        ' PKey IN (12,15)". An empty list adds nothing, since "IN ()" would not parse.
        If FabsToSkip.Count > 0 Then
            For i = 0 To FabsToSkip.Count - 1
                If i = 0 Then
                    strSkipList = FabsToSkip.Item(i)
                Else
                    strSkipList = strSkipList & "," & FabsToSkip.Item(i)
                End If
            Next

            strWhere = strWhere & " AND NOT PKey IN (" & strSkipList & ")"
        End If

        ' While bEngineRunning is True the query and the grid setup are skipped, so the fab list
        ' keeps its earlier contents.
        If Not bEngineRunning Then
            fgFabList.BeginUpdate()
            dvFabList = GetDataView("SELECT * FROM FabData WHERE " & strWhere & " ORDER BY YLocation, XLocation", DataDB, "", True)
            With fgFabList
                .DataSource = dvFabList
                .AllowDelete = True
                .AllowAddNew = False
                .AllowEditing = False
                .Cols.Fixed = 0

                .SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
                .FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
                .ExtendLastCol = True

                .Cols("PKey").Visible = False

                arFieldList = Split("FabLocation,ActionDescriptor,XLocation,YLocation,ZLocation,Tool,Depth,Width,Height,ToolDia,Diameter", ",")
                arHeaders = Split("FAB SIDE,FAB TYPE,X,Y,Z,TOOL,Depth,Width,Height,T-DIA,C-DIA", ",")
                arWidths = Split("8.5,10.5,8.5,8.5,8.5,9.5,8.5,8.5,8.5,8,8", ",")

                For i = 0 To .Cols.Count - 1
                    .Cols(i).Visible = False
                Next

                For i = 0 To arFieldList.Count - 1
                    .Cols(arFieldList(i)).Visible = True
                    .Cols(arFieldList(i)).Caption = arHeaders(i)
                    .Cols(arFieldList(i)).Width = .Width * (CDbl(arWidths(i)) / 100)
                    ' Move(i) puts each listed column at position i, so the grid follows the order
                    ' of arFieldList rather than the query's column order. The widths add to 95.5
                    ' percent, and ExtendLastCol fills the rest.
                    .Cols(arFieldList(i)).Move(i)
                Next
            End With
            fgFabList.EndUpdate()
        End If


        Exit Sub
PROC_ERR:
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume
    End Sub
End Class
