' Builds cutting patterns for one part and finish by laying the order's uncut cut-list pieces end
' to end on stock bars, then writes the Patterns, PatternDetails and PullList tables, alongside
' bevel and circle geometry helpers. PreOptimizedRun first loads extrusion settings into the
' shared FabRun and optSAW_KERF, then reads the first matching Stock row, whose length is the bar
' capacity for every pattern. Pieces are placed in cut-list order without sorting, so the pattern
' count follows the order the rows arrive in. BevelAdjust reads module-level machine settings, and
' both helpers report errors through SafelyDisplayError.
Imports System.Math

Partial Module modOptimize

    Private Structure RemoteHeader
        Dim Run_Name As String
        Dim Product_Color As String
        Dim Stock_Name As String
        Dim Stock_Color As String
        Dim Machine_Number As String
        Dim SAW_KERF As String
    End Structure
    Public Sub PreOptimizedRun()
        ' Any runtime error jumps to err_Renamed, which shows the message and ends the sub; steps
        ' already done before the error are not rolled back.
        On Error GoTo err_Renamed
        Dim dcCut_List As DataCls
        Dim dcPattern_Detail As DataCls
        Dim dcPullList As DataCls


        Dim drPattern_Detail As System.Data.DataRow
        Dim drPullList As System.Data.DataRow
        Dim dWasteAmount As Double
        Dim TrimLength As Double

        Dim dvCutDetail As System.Data.DataView
        Dim dvPattern_Length As System.Data.DataView
        Dim dvStock As System.Data.DataView
        Dim iPatternID As Integer
        Dim iPattern_Num As Integer = 0
        Dim iPattern_Qty As Integer
        Dim i As Integer
        Dim sngPattern_Yield As Double
        Dim sngYieldQty As Single = 0
        Dim sngCurPlace As Double = 0

        Dim iPiece As Integer
        Dim k As Integer
        Dim lLenBucket As Integer

        Dim dvExtrusions As System.Data.DataView

        sngYieldQty = 1
        ' Starts from the global Saw_Kerf; an Extrusion row for the part can override it below.
        optSAW_KERF = Saw_Kerf

        'Get the saw kerf from the Parts table if the information is there
        dvExtrusions = GetDataView("SELECT * FROM Extrusion " & "WHERE PART_NAME = '" & Replace(FabRun.PartName, "'", "''") & "'", DataDB, "", True)
        If dvExtrusions.Count > 0 Then
            ' Only a kerf above 0.01 overrides, so a null, zero or tiny value keeps the default.
            If NullCheckNum(dvExtrusions(0)!Saw_kerf, 0) > 0.01 Then
                optSAW_KERF = CSng(NullCheckNum(dvExtrusions(0)!Saw_kerf, 0))
            End If
            If NullCheckNum(dvExtrusions(0).Item("Multiplier"), 0) > 0 Then
                FabRun.Multiplier = dvExtrusions(0).Item("Multiplier")
            End If
            FabRun.MatchPart = NullCheckStr(dvExtrusions(0).Item("MatchPart"))
            FabRun.MatchFinish = NullCheckStr(dvExtrusions(0).Item("MatchFinish"))
            FabRun.Offset = NullCheckNum(dvExtrusions(0).Item("Offset"), 0)
            FabRun.LabelOffset = NullCheckNum(dvExtrusions(0).Item("LabelOffset"), 0)
            FabRun.LabelQuantity = NullCheckNum(dvExtrusions(0).Item("LabelQuantity"), 0)
            FabRun.Multiples = NullCheckNum(dvExtrusions(0).Item("Multiples"), 0)

            ' MatchPart holds part names joined by '|'; MatchMultiplier is appended to in the same
            ' order, one multiplier per name, and a name with no Extrusion row leaves its slot
            ' empty. Example: 'A|B' with multipliers 2 and 3 appends '2|3'.
            If FabRun.MatchPart <> "" Then
                Dim sPartList() As String = FabRun.MatchPart.Split("|")
                For i = 0 To sPartList.Count - 1
                    dvExtrusions = GetDataView("SELECT * FROM Extrusion " & "WHERE PART_NAME = '" & Replace(sPartList(i), "'", "''") & "'", DataDB, "", True)
                    If dvExtrusions.Count > 0 Then
                        FabRun.MatchMultiplier = FabRun.MatchMultiplier & NullCheckNum(dvExtrusions(0).Item("Multiplier"), 0)
                    End If
                    If i <> sPartList.Count - 1 Then
                        FabRun.MatchMultiplier = FabRun.MatchMultiplier & "|"
                    End If
                Next
            End If
            ' A zero multiplier is treated as 1 so LabelQuantity is not zeroed; LabelQuantity 4
            ' with Multiplier 3 becomes 12.
            If FabRun.Multiplier = 0 Then FabRun.Multiplier = 1
            FabRun.LabelQuantity = FabRun.LabelQuantity * FabRun.Multiplier

        End If


        dvStock = GetDataView("SELECT * FROM Stock " & "WHERE PartName = '" & Replace(FabRun.PartName, "'", "''") & "'" & " AND FINISH = '" & Replace(FabRun.Finish, "'", "''") & "'", DataDB, "", True)
        ' The first Stock row's LENGTH is the capacity of each bar; the running placed length is
        ' compared against it below.
        dWasteAmount = Val(dvStock(0).Item("LENGTH"))

        ' Only rows with pieces still to cut (QTY greater than QTY_CUT) for this order, part,
        ' finish and batch are loaded; there is no ORDER BY, so placement follows the order the
        ' database returns.
        dvCutDetail = GetDataView("SELECT * FROM Cutlist " & "WHERE OrderID = " & FabRun.OrderID & " AND (QTY - QTY_CUT > 0) AND " & "Name = '" & Replace(FabRun.PartName, "'", "''") & "' AND " & "Finish = '" & Replace(FabRun.Finish, "'", "''") & "' AND " & "Batch = '" & Replace(FabRun.Batch, "'", "''") & "'", DataDB, "", True)

        dcPattern_Detail = New DataCls("SELECT * FROM Patterns", DataDB, True, True, True)
        ' The handler is attached before any row is added, because PKey is read from each new
        ' pattern row straight after AddRow.
        AddHandler dcPattern_Detail.DA.RowUpdated, New SqlClient.SqlRowUpdatedEventHandler(AddressOf OnRowUpdated_PKey)
        dcCut_List = New DataCls("SELECT * FROM PatternDetails", DataDB, True, True, True)

        'Initialize variables
        sngCurPlace = 0

        ' Each remaining piece becomes one PatternDetails row; a row with QTY 8 and QTY_CUT 3 is
        ' placed 5 times.
        For i = 0 To dvCutDetail.Count - 1

            For iPiece = 1 To NullCheckNum(dvCutDetail(i).Item("QTY"), 0) - NullCheckNum(dvCutDetail(i).Item("QTY_CUT"), 0)
                TrimLength = sngPattern_Yield
                ' The running length adds the piece plus one kerf. With a 240 bar, kerf 0.125 and
                ' 100-long pieces: the first piece opens pattern 1 and resets to 100; the second
                ' gives 200.125, which fits; the third gives 300.125, over 240, so pattern 2 opens
                ' and resets to 100.
                sngCurPlace += dvCutDetail(i).Item("Length") + optSAW_KERF
                ' The very first piece always opens a pattern, and the reset on the next line
                ' drops the kerf, so the first cut on each bar carries no kerf.
                If (i = 0 And iPiece = 1) Or sngCurPlace > dWasteAmount Then 'Entered a new pattern
                    iPattern_Num += 1
                    iPattern_Qty += 1 'Number of patterns
                    sngCurPlace = dvCutDetail(i).Item("Length")
                    drPattern_Detail = dcPattern_Detail.DT.NewRow
                    drPattern_Detail("OrderID") = FabRun.OrderID
                    drPattern_Detail("ORDER") = FabRun.OrderName
                    drPattern_Detail("DateCreated") = Now.ToString
                    drPattern_Detail("BATCH") = FabRun.Batch
                    drPattern_Detail("MinLength") = 0
                    ' TotalYield and Yield are fixed at 1; no yield is computed in this pass.
                    drPattern_Detail("TotalYield") = Left(sngYieldQty, 5)
                    drPattern_Detail("Trim") = sngTrim
                    drPattern_Detail("Drop") = 0
                    drPattern_Detail("SawKerf") = optSAW_KERF
                    drPattern_Detail("PatternNumber") = iPattern_Num
                    drPattern_Detail("UsableDrop") = Useable_Drop
                    sngPattern_Yield = NullCheckSingle(dvCutDetail(i).Item("LENGTH"))
                    drPattern_Detail("PatternLength") = dvStock(0).Item("Length")
                    drPattern_Detail("Yield") = 1
                    dcPattern_Detail.AddRow(drPattern_Detail)
                    ' iPatternID links every following detail row to this pattern until the next
                    ' one opens.
                    iPatternID = NullCheckLong(drPattern_Detail("PKey"))
                    ' iCount is not declared in this sub; it numbers pieces within the current
                    ' pattern and restarts at each new pattern.
                    iCount = 0
                End If
                iCount += 1
                drPattern_Detail = dcCut_List.DT.NewRow
                drPattern_Detail("OrderID") = FabRun.OrderID
                drPattern_Detail("NAME") = FabRun.PartName
                drPattern_Detail("FINISH") = FabRun.Finish
                ' Length is rounded to four decimals through FormatNumber and converted back to
                ' Single, so 12.345678 becomes 12.3457.
                drPattern_Detail("LENGTH") = CSng(FormatNumber(NullCheckSingle(dvCutDetail(i).Item("Length")), 4))
                ' Each detail row is one piece of a pattern that runs once.
                drPattern_Detail("QTY") = 1
                drPattern_Detail("POSITION") = 0
                drPattern_Detail("PatternID") = iPatternID
                drPattern_Detail("PatternNumber") = iPattern_Num
                drPattern_Detail("CutListID") = NullCheckLong(dvCutDetail(i).Item("PKey"))
                drPattern_Detail("PartFunction") = NullCheckStr(dvCutDetail(i).Item("PartFunction"))
                drPattern_Detail("FrameName") = dvCutDetail(i).Item("FrameName")
                drPattern_Detail("FrameSetName") = NullCheckStr(dvCutDetail(i).Item("FRAMESET"))
                drPattern_Detail("StickID") = NullCheckStr(dvCutDetail(i).Item("StickID"))
                drPattern_Detail("LeadAngle") = NullCheckSingle(dvCutDetail(i).Item("LeadAngle"))
                drPattern_Detail("TrailAngle") = NullCheckSingle(dvCutDetail(i).Item("TrailAngle"))
                drPattern_Detail("PartDepth") = NullCheckSingle(dvCutDetail(i).Item("PartDepth"))
                drPattern_Detail("PartHeight") = NullCheckSingle(dvCutDetail(i).Item("PartHeight"))
                drPattern_Detail("BIN_INFO") = NullCheckStr(dvCutDetail(i).Item("BIN_INFO"))
                drPattern_Detail("BlockAdd") = NullCheckSingle(dvCutDetail(i).Item("BlockAdd"))
                drPattern_Detail("Remarks") = NullCheckStr(dvCutDetail(i).Item("Remarks"))
                ' A null or zero CutLength falls back to the rounded LENGTH just stored.
                If NullCheckSingle(dvCutDetail(i).Item("CutLength")) = 0 Then
                    drPattern_Detail("CutLength") = drPattern_Detail("Length")
                Else
                    drPattern_Detail("CutLength") = NullCheckSingle(dvCutDetail(i).Item("CutLength"))
                End If
                drPattern_Detail("Barcode") = NullCheckSingle(dvCutDetail(i).Item("Barcode"))
                dcCut_List.DT.Rows.Add(drPattern_Detail)
            Next
        Next

        ' Pattern rows went in one at a time through AddRow, so this object is disposed without a
        ' batch UpdateTable; the detail rows, added only to the DataTable, are written in one
        ' UpdateTable call next.
        dcPattern_Detail.Dispose()
        dcPattern_Detail = Nothing

        dcCut_List.UpdateTable()
        dcCut_List.Dispose()
        dcCut_List = Nothing


        dcPullList = New DataCls("SELECT * FROM PullList", DataDB, False, True, False)

        ' Groups the whole Patterns table, not only this run's rows, by PatternLength; each group
        ' yields one pull-list row whose QTY is the number of patterns of that length.
        dvPattern_Length = GetDataView("SELECT PatternLength, COUNT(PatternLength) AS TotalQty FROM Patterns GROUP BY PatternLength", DataDB, "", True)

        For k = 0 To dvPattern_Length.Count - 1
            lLenBucket = NullCheckLong(dvPattern_Length.Item(k).Item("TotalQty"))

            drPullList = dcPullList.DT.NewRow
            drPullList("Name") = FabRun.PartName
            drPullList("FINISH") = FabRun.Finish
            ' LENGTH, rack, bin and SourceID come from the first stock row for every group; only
            ' QTY varies.
            drPullList("LENGTH") = dvStock(0).Item("Length")
            drPullList("QTY") = lLenBucket
            drPullList("Rack") = NullCheckStr(dvStock(0).Item("RACKNAME"))
            drPullList("BinNumber") = NullCheckLong(dvStock(0).Item("BINNO"))
            drPullList("RackType") = "STOCK"
            drPullList("SourceID") = NullCheckLong(dvStock(0).Item("PKey"))
            drPullList("OrderID") = FabRun.OrderID
            dcPullList.DT.Rows.Add(drPullList)

        Next

        dcPullList.UpdateTable()
        dcPullList.Dispose()
        dcPullList = Nothing

        Exit Sub

err_Renamed:
        SafelyDisplayError(Err.Description, "")

    End Sub

    ''' <summary>
    ''' Returns an offset for a beveled cut at Angle degrees, or 0 when mBevel is -1 because the
    ''' function exits before assigning. Angles above 90 are mirrored, so 120 and 60 give the same
    ''' magnitude.
    ''' </summary>
    Public Function BevelAdjust(Angle As Double) As Double
        On Error GoTo Err_Renamed

        If mBevel = -1 Then Exit Function

        Dim dDiff As Double
        Dim dAdjLen As Double
        Dim dOppLen As Double
        Dim dBASE As Double
        Dim dBevelZOffset As Double
        Dim dYOffset As Double

        Dim dAngle As Double = Angle

        If Angle > 90 Then
            dAngle = 180 - Angle
        End If

        dYOffset = YOffset(mBevel)
        dBevelZOffset = modTPSGlobals.dBevelZOffset

        dBASE = YOffset(mBevelStroke)

        ' With t = 90 minus the angle, in radians: result = y·cos t − (z − y·sin t)·tan t, where y
        ' is YOffset(mBevel) and z the global bevel Z offset. At 90 degrees t is 0 and the result
        ' is y. At 45 with y = 2 and z = 3: 1.414 − (3 − 1.414)·1 = −0.172.
        dAdjLen = dYOffset * Cos((90 - dAngle) * PI / 180)
        dOppLen = dYOffset * Sin((90 - dAngle) * PI / 180)
        dDiff = (dBevelZOffset - dOppLen) * Tan((90 - dAngle) * PI / 180)
        BevelAdjust = dAdjLen - dDiff
        ' Feeding left to right negates angles below 90, otherwise angles above 90 are negated;
        ' exactly 90 is never negated, and the 45-degree example becomes +0.172 when feeding left
        ' to right.
        If FEED_LEFT_TO_RIGHT = True Then
            If Angle < 90 Then
                BevelAdjust = BevelAdjust * -1
            End If
        Else
            If Angle > 90 Then
                BevelAdjust = BevelAdjust * -1
            End If
        End If
        BevelAdjust = BevelAdjust

        Exit Function
Err_Renamed:
        SafelyDisplayError(Err.Description, "")
    End Function


    ''' <summary>
    ''' Returns the larger root of x² − 2·CenterX·x + (Y − CenterY)² = 0. Example: CenterX 5,
    ''' CenterY 0, Y 3 gives b = −10, c = 9, discriminant 64, root (10 + 8) / 2 = 9.
    ''' </summary>
    Public Function GetXOnCircle(Radius As Double, CenterX As Double, CenterY As Double, Y As Double)
        On Error GoTo err_Renamed
        Dim iX As Double
        Dim iB As Double '= -2 * CenterX
        Dim iA As Double '= 1
        Dim iC As Double

        iB = -1 * CenterX * 2
        iA = 1
        iC = (Y - CenterY) ^ 2

        ' Since iA is 1, dividing by 2 then multiplying by iA equals dividing by 2a. A negative
        ' discriminant makes Math.Sqrt return NaN instead of raising an error, so NaN comes back
        ' without reaching the handler.
        iX = (-1 * iB + Sqrt(iB * iB - 4 * iA * iC)) / 2 * iA

        GetXOnCircle = iX

        Exit Function
err_Renamed:
        SafelyDisplayError(Err.Description, "")
    End Function
End Module
