' Records running production totals and loads a stick into the machine before its fabrication list
' is shown. LogTotals keeps one cumulative row in TotalsLog. It adds cut, part and pattern counts
' and folds the yield text into a pattern-weighted average. GetFabListAndLoad asks LoadMachine to
' push the stock to the highest pusher position in dvFabList, retrying while SystemHalt is set,
' then removes the drop unless FabOnly, stores the stick length in FabRun and shows the list. The
' RetryLoad section rebuilds dvFabList from a Load Stick row plus one row per step of the sequence
' CalculateFabRun returns, filling fab rows from the order's FabData records and splitting SAW
' steps into paired trail and lead cuts; both paths go to estop when the stop button or FabCancel
' is seen.
Imports YASKAWA
Imports C1.Win.C1Input
Imports VB = Microsoft.VisualBasic

Partial Public Class ctlFab6FabJob
    Inherits BaseUC

    ''' <summary>
    ''' Adds one run's counts to the single TotalsLog row, creating that row on first use; each cut
    ''' makes one part per match-part entry plus one, and the counts are then scaled by
    ''' FabRun.Multiplier.
    ''' </summary>
    Private Sub LogTotals(ByVal CutQuantity As Integer)
        Dim dr As DataRow
        Dim PartQuantity As Integer
        Dim PatternQuantity As Integer
        Dim pQty As Single
        Dim LeadsAndTrails() As String

        ' The table is read only on the first call; later calls keep editing the same cached rows.
        If dcTotals Is Nothing Then
            dcTotals = New DataCls("SELECT * FROM TotalsLog", DataDB, True, True, True)
        End If

        PatternQuantity = 1
        PartQuantity = CutQuantity
        ' Example: MatchPart "A|B" splits into 2 entries, so CutQuantity 4 gives PartQuantity 4 *
        ' 3 = 12 and PatternQuantity 3; the pattern count does not depend on the number of cuts.
        If FabRun.MatchPart <> "" Then
            LeadsAndTrails = FabRun.MatchPart.Split("|")
            PartQuantity = (CutQuantity * (LeadsAndTrails.Count + 1))
            PatternQuantity = (LeadsAndTrails.Count + 1)
        End If
        ' With Multiplier 2 the example becomes 24 parts and 6 patterns.
        PartQuantity = (PartQuantity * FabRun.Multiplier)
        PatternQuantity = (PatternQuantity * FabRun.Multiplier)
        ' Only row 0 is used; an empty table gets a new row whose yield is the current text, with
        ' no averaging.
        If dcTotals.DT.Rows.Count < 1 Then
            dr = dcTotals.DT.Rows.Add
            dr("CutsCompleted") = CutQuantity
            dr("PartsCreated") = PartQuantity
            dr("PatternsCompleted") = PatternQuantity
            dr("Yield") = Val(txtYield.Text)
            dcTotals.AddRow(dr)
        Else
            dr = dcTotals.DT.Rows(0)
            dr("CutsCompleted") += CutQuantity
            dr("PartsCreated") += PartQuantity

            ' The old yield is turned into a weighted sum before PatternsCompleted grows, because
            ' the sum must use the old pattern count.
            pQty = dr("Yield") * dr("PatternsCompleted")
            dr("PatternsCompleted") += PatternQuantity
            ' Running average weighted by pattern count, e.g. a stored yield of 80 over 4 patterns
            ' plus a new yield of 90 for 1 pattern gives (320 + 90) / 5 = 82. The new yield text
            ' is weighted by the number of patterns this run adds.
            dr("Yield") = ((pQty + Val(txtYield.Text) * PatternQuantity) / dr("PatternsCompleted"))
            dr.EndEdit()
        End If
        ' Writes the new or edited row back to TotalsLog.
        dcTotals.UpdateTable()
    End Sub


    ''' <summary>
    ''' Returns True once the stick is loaded and the list is shown, and False when an error is
    ''' caught; an exit for estop or a failed load returns the default False. LEAVE_LOADER_ON is
    ''' ByRef, so retries can clear it and the caller sees the last value.
    ''' </summary>
    Private Function GetFabListAndLoad(ByRef LEAVE_LOADER_ON As Boolean) As Boolean

        ' Any runtime error jumps to Err_.
        On Error GoTo Err_

        Dim NEW_POSITION As Single
        Dim OldPosition As Single
        Dim TheLength As Single
        Dim stickLengths As New ArrayList
        Dim mR As DataRowView
        Dim dv As DataView
        Dim Idx2 As Integer
        Dim FabIDX As Integer
        Dim fabLead As Single
        Dim FabTrail As Single
        Dim FabID As Integer
        Dim ActualPartLength As Single
        Dim xLen As Single
        Dim FabDetail As String
        Dim CutAngles As String

        While True

            ' Sorting in descending order makes row 0 the largest pusher position in the current
            ' list, and that position is what LoadMachine is given.
            dvFabList.Sort = "[Pusher Position] DESC"

            If Not LoadMachine(dvFabList(0)("Pusher Position"), txtStockSize.Text, LEAVE_LOADER_ON) Then
                ' A pressed stop button ends the function through estop. Otherwise SystemHalt
                ' means retry with the loader off, and any other failure simply returns.
                If Stop_Button(0) Then
                    GoToEstop()
                    Exit Function
                End If
                If SystemHalt Then
                    LEAVE_LOADER_ON = False
                    Continue While
                Else
                    Exit Function
                End If
            End If

            OutfeedCuts = 0
            OldPosition = SMPosition(mPusher, False)
            TheLength = Val(txtStockSize.Text)
            ' A length of -1 counts as a failed reading: the loop retries with the loader off
            ' unless stop is pressed.
            If TheLength = -1 Then
                If Stop_Button(0) Then
                    GoToEstop()
                    Exit Function
                End If
                LEAVE_LOADER_ON = False
            Else
                Exit While
            End If
        End While

        ' Drop removal is skipped when only fabrication is being run.
        If Not FabOnly Then
            Call REMOVE_DROP(0, Val(txtStockSize.Text), "", "")
        End If

        ' This is checked after drop removal, so a stop or cancel during it halts all runs before
        ' the list is shown.
        If Stop_Button(0) Or FabCancel Then
            Call Halt_ALL_Runs()
            Call GoToEstop()
            Exit Function
        End If

        ' The typed stock size serves as both the measured length and the current part length.
        txtMeasuredLength.Text = TheLength
        FabRun.CurrentPartLength = TheLength

        OldPosition = TheLength
        ShowFabList()
        Return True

RetryLoad:
        If SystemHalt Then
            ' A halted run discards the current list and clears the flag, so the list is rebuilt
            ' from scratch.
            dvFabList.Dispose()
            dvFabList = Nothing
            SystemHalt = False
        End If

        If dvFabList IsNot Nothing Then
            dvFabList.Dispose()
            dvFabList = Nothing
        End If
        dvFabList = CreateDataView("FabID,Pusher Position,Type,Location,Angle,XPosition,YPosition,ZPosition,YShift,Height,Width,C-Diameter,DrillDepth,StickEnd,FabCode,IsComplete,HasCollision,StartTime,EndTime,T-Diameter,CutlistID,Steps,Pocket,Tap,2ndPass,Clockwise,SRaC,PatternData", _
                      "I,D,S,S,S,D,D,D,D,D,D,D,D,S,S,B,B,S,S,D,I,I,S,B,B,B,B,T")

        ' Row 0 of the list is the Load Stick step. It stays open until it is marked complete
        ' after the sequence is built.
        mR = dvFabList.AddNew
        mR("FabID") = 0
        mR("Type") = "Load Stick"
        mR("StartTime") = Now.ToString("MM/dd/yyyy HH:mm:ss")
        ' Example: stock 240 with Backup 6 sends the pusher to 246.
        NEW_POSITION = Val(txtStockSize.Text) + Backup
        mR("Pusher Position") = NEW_POSITION
        If LoadMachine(NEW_POSITION, txtStockSize.Text, LEAVE_LOADER_ON) Then
            'stick should be loaded now
        Else
            If Stop_Button(0) Then
                GoToEstop()
                Exit Function
            End If
            If SystemHalt Then
                LEAVE_LOADER_ON = False
                GoTo RetryLoad
            Else
                Exit Function
            End If
        End If

        OutfeedCuts = 0
        OldPosition = SMPosition(mPusher, False)

        ' These four versions take the typed stock size as the length, while the others measure
        ' from the pusher position just read.
        If (RhinoVersion = modTPSGlobals.RV.vRhinoPusher_1) Or (RhinoVersion = modTPSGlobals.RV.vRhinoStop_1) Or _
           (RhinoVersion = modTPSGlobals.RV.vRhinoPusher_2) Or (RhinoVersion = modTPSGlobals.RV.vRhinoStop_2) Then
            TheLength = Val(txtStockSize.Text)
        Else
            TheLength = Measure(OldPosition, txtStockSize.Text)
        End If

        ' A length of -1 from either source counts as a failed reading and triggers a reload with
        ' the loader off.
        If TheLength = -1 Then
            If Stop_Button(0) Then
                GoToEstop()
                Exit Function
            End If
            LEAVE_LOADER_ON = False
            GoTo RetryLoad
        End If

        ' When resuming after an estop, the saved part length replaces the new reading, so the
        ' sequence is rebuilt for the same stick.
        If FabRun.EstopResume Then
            TheLength = FabRun.CurrentPartLength
            txtMeasuredLength.Text = TheLength
        Else
            txtMeasuredLength.Text = TheLength
            FabRun.CurrentPartLength = TheLength
        End If

        ActualPartLength = (TheLength - (FabRun.LeadTrim + FabRun.TrailTrim))

        ' The drop shrinks by the missing stock plus one kerf. Example: drop 20, stock 240,
        ' measured 238 and kerf 0.125 give 20 - 2.125 = 17.875, and a negative result is set to 0
        ' below.
        txtDrop.Text = Format(Val(txtDrop.Text) - ((Val(txtStockSize.Text) - TheLength) + Saw_Kerf), UoMformat)
        If Val(txtDrop.Text) < 0 Then
            txtDrop.Text = "0"
        End If
        lblStatus.Text = "PART LENGTH: " + Format(TheLength, "###.00")

        ' now we need to remove the drop
        If Not FabOnly Then
            Call REMOVE_DROP(0, Val(txtStockSize.Text), "", "")
        End If

        If Stop_Button(0) Or FabCancel Then
            Call Halt_ALL_Runs()
            Call GoToEstop()
            Exit Function
        End If

        fabLead = Val(fgPatternDetails.Item(fgPatternDetails.Row, "LeadAngle"))
        FabTrail = Val(fgPatternDetails.Item(fgPatternDetails.Row, "TrailAngle"))
        xLen = Val(fgPatternDetails.Item(fgPatternDetails.Row, "Length"))

        ' ALSO we will now Need to generate the cut / feed sequence
        If dvFabSeq IsNot Nothing Then
            dvFabSeq.Dispose()
            dvFabSeq = Nothing
        End If
        ' The cut and feed sequence is rebuilt from the pattern details for the length chosen
        ' above; the loop below starts at 1, so row 0 of the sequence is not copied.
        dvFabSeq = CalculateFabRun(dvPatternDetails, TheLength, FabRun.PartName)

        ' The halt flag is cleared only here, after the load and the sequence have both succeeded.
        SystemHalt = False

        fgFabList.BeginUpdate()
        fgFabList.DataSource = Nothing

        mR("IsComplete") = True
        mR("EndTime") = Now.ToString("MM/dd/yyyy HH:mm:ss")
        mR.EndEdit()
        ' Sequence rows are numbered from 1, after the Load Stick row, and a SAW step uses two
        ' numbers.
        FabID = 1
        ' Sorting by PKey lets dv.Find look up each step's FabDataID.
        dv = GetDataView("SELECT * FROM FabData WHERE OrderID = " & FabRun.OrderID, DataDB, "", True)
        dv.Sort = "PKey"
        For FabIDX = 1 To dvFabSeq.Count - 1
            mR = dvFabList.AddNew
            mR("FabID") = FabID
            FabID += 1
            ' Each new row starts with the step's LENGTH, rounded to three places, as its pusher
            ' position; a step of any other kind keeps only its ID and position.
            mR("Pusher Position") = Math.Round(Val(dvFabSeq.Item(FabIDX)("LENGTH")), 3)
            If dvFabSeq.Item(FabIDX)("FAB").ToString.StartsWith("FAB") Then
                ' Yshift is stored outside this method, so it still holds the last fab step's
                ' shift after the loop ends.
                Yshift = NullCheckNum(dvFabSeq.Item(FabIDX)("YShift"), 0)
                'FAB,4,TRAIL,LOC,LENGTH,FABCODE,DESCRIPTOR,DETAILTYPE,STEPS,TSKNAME,TABLETOP,FACEPLATES,HEIGHT,WIDTH,DEPTH,CutlistID
                Idx2 = dv.Find(dvFabSeq.Item(FabIDX)("FabDataID"))
                If Idx2 = -1 Then
                    Stop
                End If
                mR("Type") = dv(Idx2)("ActionDescriptor")
                mR("Location") = dv(Idx2)("FabLocation")
                mR("XPosition") = NullCheckNum(dv(Idx2)("XLocation"), 3)
                mR("YPosition") = NullCheckNum(dv(Idx2)("YLocation"), 3)
                mR("ZPosition") = NullCheckNum(dv(Idx2)("ZLocation"), 3)
                ' GetFabPositions places a routed row CenterOffset before its centre, so the head is
                ' shifted on by that much to centre it.
                mR("YShift") = Yshift + NullCheckNum(dvFabSeq.Item(FabIDX)("CenterOffset"), 0)
                mR("CutlistID") = dvFabSeq.Item(FabIDX)("CutlistID")
                ' For a slot, a width or height within 0.002 of the stored ToolDia is replaced
                ' with the drill diameter of the tool on that face (1 top, 2 front, 3 bottom, 4
                ' back); e.g. width 0.5 against ToolDia 0.501 qualifies.
                If mR("Type") = "SLOT" Then
                    If Math.Abs(dv(Idx2)("Width") - dv(Idx2)("ToolDia")) < 0.002 Then
                        Select Case dv(Idx2)("FabLocation")
                            Case "TOP"
                                mR("Width") = Math.Round(tool(1).DrillDia, 4)
                            Case "FRONT"
                                mR("Width") = Math.Round(tool(2).DrillDia, 4)
                            Case "BOTTOM"
                                mR("Width") = Math.Round(tool(3).DrillDia, 4)
                            Case "BACK"
                                mR("Width") = Math.Round(tool(4).DrillDia, 4)
                        End Select
                    Else
                        mR("Width") = dv.Item(Idx2)("Width")
                    End If
                    If Math.Abs(dv(Idx2)("Height") - dv(Idx2)("ToolDia")) < 0.002 Then
                        Select Case dv(Idx2)("FabLocation")
                            Case "TOP"
                                mR("Height") = Math.Round(tool(1).DrillDia, 4)
                            Case "FRONT"
                                mR("Height") = Math.Round(tool(2).DrillDia, 4)
                            Case "BOTTOM"
                                mR("Height") = Math.Round(tool(3).DrillDia, 4)
                            Case "BACK"
                                mR("Height") = Math.Round(tool(4).DrillDia, 4)
                        End Select
                    Else
                        mR("Height") = NullCheckNum(dv(Idx2)("Height"), 3)
                    End If
                Else
                    mR("Width") = NullCheckNum(dv(Idx2)("Width"), 3)
                    mR("Height") = NullCheckNum(dv(Idx2)("Height"), 3)
                End If

                mR("C-Diameter") = NullCheckNum(dv(Idx2)("Diameter"), 3)
                mR("DrillDepth") = NullCheckNum(dv(Idx2)("Depth"), 3)
                mR("FabCode") = dv(Idx2)("FabCode")
                mR("Steps") = NullCheckNum(dv(Idx2)("Steps"), 0)
                mR("Pocket") = NullCheckStr(dv(Idx2)("Pocket"))
                mR("Tap") = NullCheckBool(dv(Idx2)("Tap"))
                mR("2ndPass") = NullCheckBool(dv(Idx2)("2ndPass"))
                mR("Clockwise") = NullCheckBool(dv(Idx2)("Clockwise"))
                mR("SRaC") = NullCheckBool(dv(Idx2)("SRaC"))
                mR("PatternData") = NullCheckStr(dv(Idx2)("PatternData"))
                '09/27/2022 - new section to ensure tooling diameters in data get put into fabList
                Select Case mR("Location")
                    Case "TOP"
                        If mR("Height") = 0 Then mR("Height") = Math.Round(tool(1).DrillDia, 4)
                        If mR("Width") = 0 Then mR("Width") = Math.Round(tool(1).DrillDia, 4)
                        If mR("C-Diameter") = 0 Then mR("C-Diameter") = Math.Round(tool(1).DrillDia, 4)
                        mR("T-Diameter") = Math.Round(tool(1).DrillDia, 4)
                    Case "FRONT"
                        If mR("Height") = 0 Then mR("Height") = Math.Round(tool(2).DrillDia, 4)
                        If mR("Width") = 0 Then mR("Width") = Math.Round(tool(2).DrillDia, 4)
                        If mR("C-Diameter") = 0 Then mR("C-Diameter") = Math.Round(tool(2).DrillDia, 4)
                        mR("T-Diameter") = Math.Round(tool(2).DrillDia, 4)
                    Case "BOTTOM"
                        If mR("Height") = 0 Then mR("Height") = Math.Round(tool(3).DrillDia, 4)
                        If mR("Width") = 0 Then mR("Width") = Math.Round(tool(3).DrillDia, 4)
                        If mR("C-Diameter") = 0 Then mR("C-Diameter") = Math.Round(tool(3).DrillDia, 4)
                        mR("T-Diameter") = Math.Round(tool(3).DrillDia, 4)
                    Case "BACK"
                        If mR("Height") = 0 Then mR("Height") = Math.Round(tool(4).DrillDia, 4)
                        If mR("Width") = 0 Then mR("Width") = Math.Round(tool(4).DrillDia, 4)
                        If mR("C-Diameter") = 0 Then mR("C-Diameter") = Math.Round(tool(4).DrillDia, 4)
                        mR("T-Diameter") = Math.Round(tool(4).DrillDia, 4)
                End Select
                mR.EndEdit()
            ElseIf dvFabSeq.Item(FabIDX)("FAB").ToString.StartsWith("TRIM") Or dvFabSeq.Item(FabIDX)("FAB").ToString.StartsWith("CUT") Or dvFabSeq.Item(FabIDX)("FAB").ToString.StartsWith("SAW") Then
                ' In fab-only mode saw steps are skipped, but the row already added at the top of
                ' the loop stays with only its ID and position.
                If FabOnly Then Continue For
                ' FabDetail joins LENGTH, the FAB text, 0 and StickEnd with commas; TEXTRACT then
                ' reads the step kind and the angle text from it by position, while Location comes
                ' from the third comma field of the FAB text itself.
                FabDetail = dvFabSeq.Item(FabIDX)("LENGTH") & "," & dvFabSeq.Item(FabIDX)("FAB") & ",0," & dvFabSeq.Item(FabIDX)("StickEnd") & ","
                ' A SAW step becomes two rows at the same position: a TRAIL cut with the first
                ' angle of the pipe-separated pair and a LEAD cut with the second.
                If TEXTRACT(FabDetail, 2, ",") = "SAW" Then
                    mR("Type") = "CUT"
                    mR("Location") = dvFabSeq.Item(FabIDX)("fab").ToString.Split(",")(2).ToUpper
                    CutAngles = TEXTRACT(FabDetail & ",", 3, ",")
                    mR("Angle") = Val(TEXTRACT(CutAngles & "|", 1, "|"))
                    mR("StickEnd") = "TRAIL"
                    mR("CutlistID") = dvFabSeq(FabIDX)("CutlistID")
                    mR.EndEdit()
                    'Insert here to generate PartLength data rows for each lead and trail tool action
                    mR = dvFabList.AddNew
                    mR("Pusher Position") = Math.Round(Val(dvFabSeq.Item(FabIDX)("LENGTH")), 3)
                    mR("Type") = "CUT"
                    mR("Location") = dvFabSeq.Item(FabIDX)("fab").ToString.Split(",")(2).ToUpper
                    mR("Angle") = Val(TEXTRACT(CutAngles & "|", 2, "|"))
                    mR("StickEnd") = "LEAD"
                    mR("FabID") = FabID
                    ' The LEAD row takes the CutlistID of the next step, so a SAW step relies on
                    ' another step following it in the sequence.
                    mR("CutlistID") = dvFabSeq.Item(FabIDX + 1)("CutlistID")
                    FabID += 1
                    mR.EndEdit()
                Else
                    ' TRIM and CUT steps keep their own kind as the type and use a single angle.
                    mR("Type") = TEXTRACT(FabDetail, 2, ",")
                    mR("Location") = dvFabSeq.Item(FabIDX)("fab").ToString.Split(",")(2).ToUpper
                    mR("Angle") = Val(TEXTRACT(FabDetail & ",", 3, ","))
                    mR("StickEnd") = NullCheckStr(dvFabSeq.Item(FabIDX)("StickEnd"))
                    mR("CutlistID") = dvFabSeq.Item(FabIDX)("CutlistID")
                    mR.EndEdit()
                End If
            End If
        Next
        ShowFabList()
        Return True
Err_:
        ' Shows the caught error's description and returns False.
        SafelyDisplayError(Err.Description, "")
        Return False
    End Function

End Class
