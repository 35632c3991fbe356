' Turns optimizer text output into Patterns and PatternDetails rows, gives each cut piece to an
' open cut-list row, renumbers the patterns by length, and then builds a pull list from stock and
' drop inventory. READ_OPTIMIZED_FILE drives that path and calls FindNearestMatch to snap each
' computed pattern length to one of OrigStockSizes. CHEW_UP_DROPS is a separate greedy packer that
' fits cut sizes onto drop lengths and emits backslash-delimited text: a header line, then one
' line per pattern. It relies on MIN_RVECGRZERO to pick the shortest remaining drop on each pass.
' Module state such as FabRun, TrickOptimizer, OrigStockSizes and optSAW_KERF steers the writes,
' and the caller reads TrickOptimizer.RetryOptimization after a False return.
Imports C1.C1Excel
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Command
Imports System.ComponentModel
Imports System.IO


Partial Module modOptimize

    ''' <summary>
    ''' Returns True only when TrickOptimizer.UseOriginalOptimization or
    ''' CheckForInvalidMiterOptimization is true at the end. It returns False with RetryOptimization
    ''' set when a pattern overflows its length or the final check fails. It returns False with
    ''' RetryOptimization cleared when a runtime error occurs.
    ''' </summary>
    Private Function READ_OPTIMIZED_FILE(ByRef OptPatterns As String) As Boolean
        'THIS FUNCTION WILL TAKE THE OPTIMIZED FILE CONTENTS AND INSERT
        'THE PATTERNS INTO THE PATTERNS TABLE AND THE PATTERNPIECES TABLE.
        'IT WILL ALSO INSERT THE EXTRA CUT_LIST ELEMENTS (THOSE THAT ARE
        'ONLY NOTCHES) INTO PATTERN_NOTCHES TABLE FOR PROCESSING.
        'IT WILL RETURN A MESSAGE TO THE CALLING PROGRAM TELLING WHETHER OR NOT THE
        'PATTERNS WERE SUCCESSFULLY INSERTED TO THE DATABASE.

        On Error GoTo ReadFileErr

        Dim CheckRow As DataRow
        'READ OPTIMIZED PATTERN FILE, GET TOTAL NUMBER OF PATTERNS AND TOTAL
        'YIELD OF ALL PATTERNS

        Dim UPDATEstr As String
        ' Resets QtyUsed to the quantity already cut so the assignment loop below can count up
        ' from there. This runs straight against the database, so the RejectChanges calls on the
        ' overflow path do not undo it.
        UPDATEstr = "UPDATE CUTLIST " &
          "SET QtyUsed = QTY_CUT " &
       "WHERE OrderID = " & FabRun.OrderID.ToString &
        " AND NAME = '" & FabRun.PartName.Replace("'", "''") &
        "' AND FINISH = '" & FabRun.Finish.Replace("'", "''") &
        "' AND BATCH = '" & FabRun.Batch.Replace("'", "''") & "'"


        ExecuteSQL(UPDATEstr, DataDB)


        Dim Patterns = New DataCls("SELECT * FROM Patterns", DataDB, True, True, True)
        ' PatternID is read from the new row's PKey right after AddRow, so the key must already be
        ' filled in when AddRow returns.
        AddHandler Patterns.DA.RowUpdated, AddressOf OnRowUpdated_PKey

        Dim PatternDetails As New DataCls("SELECT * FROM PatternDetails", DataDB, True, True, True)

        Dim SqlStr As String

        SqlStr = "SELECT * " &
        "FROM CUTLIST " &
        "WHERE QTY - QTY_CUT > 0" &
        " AND OrderID = " & FabRun.OrderID.ToString &
        " AND NAME = '" & FabRun.PartName.Replace("'", "''") &
        "' AND FINISH = '" & FabRun.Finish.Replace("'", "''") &
        "' AND BATCH = '" & FabRun.Batch.Replace("'", "''") & "'"

        ' Only cut-list rows that still have uncut quantity (QTY - QTY_CUT > 0) for this order,
        ' part, finish and batch are loaded.
        Dim CutDT As New DataCls(SqlStr, DataDB, True, False, False)

        ' The Length sort lets DefaultView.FindRows look up rows by exact piece length when pieces
        ' are assigned.
        CutDT.DT.DefaultView.Sort = "Length"

        Dim TotalPatterns As Integer
        Dim TotalYield As Single
        Dim PatternID As Integer
        Dim PullListQty As Integer
        Dim MinLength As Single
        Dim NotchRow As DataRow
        Dim TempPosition As Single
        Dim LineStr() As String
        Dim ColStr() As String
        Dim Position As Single
        Dim I As Integer
        Dim J As Integer
        Dim Idx As Integer
        Dim PatternLength As Single
        Dim SetTotal As Integer

        Dim MatchFound As Boolean
        Dim TempRows() As DataRowView
        Dim Index As Integer

        Dim OldToNewPatNumMap As Dictionary(Of Integer, Integer)
        Dim tempsingle As Single
        Dim TempQty As Integer

        TotalPatterns = 0

        LineStr = Split(OptPatterns, vbLf)

        TotalYield = NullCheckSingle(TEXTRACT(LineStr(0), 1, "\"))

        MinLength = NullCheckSingle(TEXTRACT(LineStr(0), 2, "\"))

        SetTotal = NullCheckLong(TEXTRACT(LineStr(0), 4, "\"))
        ' Each pattern line holds yield, quantity and start position in fields 0 to 2, then piece
        ' indexes into Length(), and the drop in the second-to-last field. For example,
        ' "0.95\2\143.5\4\7\3.25\" gives pieces 4 and 7 and a drop of 3.25.
        For I = 1 To UBound(LineStr) - 1
            ColStr = Split(LineStr(I), "\")

            PullListQty = NullCheckShort(ColStr(1))
            tempsingle = NullCheckSingle(ColStr(2))
            ' Formatting with "##.####" and converting back rounds the start position to four
            ' decimals.
            TempPosition = CSng(tempsingle.ToString("##.####"))
            Position = TempPosition
            TotalPatterns += 1

            CheckRow = Patterns.DT.NewRow
            CheckRow("OrderID") = FabRun.OrderID
            CheckRow("ORDER") = FabRun.OrderName
            CheckRow("DateCreated") = Now.ToString()
            CheckRow("BATCH") = FabRun.Batch

            CheckRow("MinLength") = 0
            ' The yield is stored as the first five characters of its text, so 0.876543 becomes
            ' "0.876".
            CheckRow("TotalYield") = Left(CStr(TotalYield), 5)

            CheckRow("Trim") = sngTrim
            CheckRow("Drop") = Val(ColStr(ColStr.Count - 2))
            CheckRow("SawKerf") = optSAW_KERF
            CheckRow("PatternNumber") = TotalPatterns
            CheckRow("UsableDrop") = Useable_Drop
            ' On a retry, TrickFactor is added before snapping, which can push the result to a
            ' larger stock size.
            If TrickOptimizer.RetryOptimization Then
                PatternLength = TempPosition + sngStockDeduction + TrickOptimizer.TrickFactor
                PatternLength = FindNearestMatch(CSng(PatternLength.ToString("##.####")))
            Else
                PatternLength = TempPosition + sngStockDeduction
                PatternLength = FindNearestMatch(CSng(PatternLength.ToString("##.####")))

            End If
            CheckRow("PatternLength") = CSng(PatternLength.ToString("#.####"))
            CheckRow("Yield") = Val(ColStr(0))
            Patterns.AddRow(CheckRow)

            ' Every detail row of this pattern carries this key, and the renumbering map below is
            ' keyed on the same value.
            PatternID = NullCheckLong(CheckRow("PKey"))
            ' The running total starts at STrim - Saw_Kerf and adds each piece plus a kerf. With
            ' STrim 0.5, kerf 0.125 and pieces 60 and 80, the total goes 0.375, 60.5, then
            ' 140.625.
            TempPosition = STrim - Saw_Kerf
            tempsingle = TempPosition

            For J = 3 To UBound(ColStr) - 2
                Index = CShort(Val(ColStr(J)))
                ' Position walks back from the start position by piece length plus kerf. If it
                ' reaches zero or below, the kerf is added back so the last piece is not charged
                ' one. For example, 143.5 - 60 - 0.125 gives 83.375.
                Position = Position - Length(Index) - optSAW_KERF
                If Position <= 0 Then Position = Position + optSAW_KERF
                NotchRow = PatternDetails.DT.NewRow

                NotchRow("OrderID") = FabRun.OrderID
                NotchRow("NAME") = Trim(hdrREMOTE.Stock_Name)
                NotchRow("FINISH") = sCurrentOptFinish
                NotchRow("LENGTH") = CSng(FormatNumber(Length(Index), 4))
                NotchRow("QTY") = PullListQty
                NotchRow("POSITION") = CSng(FormatNumber(Position, 4))
                NotchRow("PatternID") = PatternID
                NotchRow("PatternNumber") = TotalPatterns

                tempsingle += CSng(FormatNumber(Length(Index), 4)) + optSAW_KERF

                ' On overflow, all pending Patterns, PatternDetails and cut-list changes are
                ' discarded and the retry flags are set. The function then returns False so the
                ' caller can run the optimization again.
                If tempsingle > PatternLength Then 'ensure patterns dont exceed stock length due to misc.trim difference between optimization and not optimization
                    If Not PatternDetails Is Nothing Then
                        PatternDetails.DT.RejectChanges()
                        PatternDetails.Dispose()
                        PatternDetails = Nothing
                    End If
                    If Not Patterns Is Nothing Then
                        Patterns.DT.RejectChanges()
                        Patterns.Dispose()
                        Patterns = Nothing
                    End If
                    If Not CutDT Is Nothing Then
                        CutDT.DT.RejectChanges()
                        CutDT.Dispose()
                        CutDT = Nothing
                    End If

                    TrickOptimizer.RetryOptimization = True
                    TrickOptimizer.HasNegativeDrop = True

                    Return False

                End If

                ' The first same-length cut-list row with QtyUsed below QTY receives the piece. If
                ' none qualifies, the detail row is still added, but without CutListID and the
                ' copied cut-list fields.
                MatchFound = False
                TempRows = CutDT.DT.DefaultView.FindRows(Length(Index))
                For Idx = 0 To TempRows.Count - 1
                    If NullCheckLong(TempRows(Idx)("QtyUsed")) < NullCheckLong(TempRows(Idx)("QTY")) Then
                        NotchRow("CutListID") = NullCheckLong(TempRows(Idx)("PKey"))

                        NotchRow("PartFunction") = NullCheckStr(TempRows(Idx)("PartFunction"))

                        NotchRow("FrameName") = TempRows(Idx)("FrameName")

                        NotchRow("FrameSetName") = NullCheckStr(TempRows(Idx)("FRAMESET"))
                        NotchRow("StickID") = NullCheckStr(TempRows(Idx)("StickID"))
                        NotchRow("LeadAngle") = NullCheckNum(TempRows(Idx)("LeadAngle"), 0)
                        NotchRow("TrailAngle") = NullCheckNum(TempRows(Idx)("TrailAngle"), 0)
                        NotchRow("LeadAngleType") = NullCheckStr(TempRows(Idx)("LeadAngleType"))
                        NotchRow("TrailAngleType") = NullCheckStr(TempRows(Idx)("TrailAngleType"))
                        NotchRow("PartDepth") = NullCheckNum(TempRows(Idx)("PartDepth"), 0)
                        NotchRow("PartHeight") = NullCheckNum(TempRows(Idx)("PartHeight"), 0)
                        NotchRow("BlockAdd") = NullCheckNum(TempRows(Idx)("BlockAdd"), 0)
                        NotchRow("CutLength") = NullCheckNum(TempRows(Idx)("CutLength"), 0)
                        NotchRow("Orientation") = NullCheckStr(TempRows(Idx)("Orientation"))
                        NotchRow("CutlistName") = NullCheckStr(TempRows(Idx)("OrderLineWindow"))
                        NotchRow("BIN_INFO") = NullCheckStr(TempRows(Idx)("BIN_INFO"))
                        NotchRow("Batch") = NullCheckStr(TempRows(Idx)("Batch"))
                        NotchRow("Remarks") = NullCheckStr(TempRows(Idx)("Remarks"))
                        NotchRow("Barcode") = NullCheckStr(TempRows(Idx)("Barcode"))


                        ' Raising QtyUsed sends the next identical piece to the following row once
                        ' this row's quantity is used up. The view is sorted by Length only, so
                        ' this edit does not reorder it.
                        TempRows(Idx)("QtyUsed") = NullCheckLong(TempRows(Idx)("QtyUsed")) + 1
                        MatchFound = True
                        Exit For

                    End If
                Next

                PatternDetails.DT.Rows.Add(NotchRow)
            Next
        Next

        ' Patterns get new numbers 1..N in length order: ascending when Drops_First is set,
        ' descending otherwise. Ties keep their original pattern order.
        OldToNewPatNumMap = New Dictionary(Of Integer, Integer)
        If Drops_First Then
            Patterns.DT.DefaultView.Sort = "PatternLength, PatternNumber"
        Else
            'the logic for OPTIMIZED jobs the pattern is created based on offcuts first or not 
            Patterns.DT.DefaultView.Sort = "PatternLength DESC, PatternNumber"

        End If


        ' The rows are taken in that order first: a new number written through the sorted view
        ' would move its row among the equal lengths before the loop reaches the next one.
        Dim SortedPatterns() As DataRow = Patterns.DT.Select("", Patterns.DT.DefaultView.Sort)
        For I = 0 To SortedPatterns.Length - 1
            SortedPatterns(I).Item("PatternNumber") = I + 1
            ' Add raises on a repeated PKey, which would send control to the error handler.
            OldToNewPatNumMap.Add(NullCheckLong(SortedPatterns(I).Item("PKey")), I + 1)
        Next
        ' Each detail row takes its pattern's new number through PatternID. A PatternID missing
        ' from the map raises and ends in the error handler.
        For I = 0 To PatternDetails.DT.Rows.Count - 1
            PatternDetails.DT.Rows(I).Item("PatternNumber") = OldToNewPatNumMap(NullCheckLong(PatternDetails.DT.Rows(I).Item("PatternID")))

        Next

        ' Cut-list QtyUsed changes are saved first, then details, then patterns. Each table is
        ' disposed right after it is saved.
        CutDT.UpdateTable()
        CutDT.Dispose()
        CutDT = Nothing

        PatternDetails.UpdateTable()
        PatternDetails.Dispose()
        PatternDetails = Nothing

        Patterns.UpdateTable()
        Patterns.Dispose()
        Patterns = Nothing

        OldToNewPatNumMap = Nothing

        Dim Totalqty As Integer
        Dim AvlPatLngth As String
        Dim PatternCountView As DataView
        Dim stockdv As DataView
        Dim dropsDV As DataView
        Dim pulllistDT As DataCls
        Dim TempQtyU As Integer

        ' Only stock and drop bins with positive quantity for this part and finish are candidates,
        ' each sorted by length.
        SqlStr = "SELECT * FROM STOCK WHERE PARTNAME = ('" & FabRun.PartName.Replace("'", "''") & "') AND (FINISH = '" & FabRun.Finish.Replace("'", "''") & "') AND (QTY > 0)"
        stockdv = GetDataView(SqlStr, DataDB, "", True)
        stockdv.Sort = "LENGTH"

        SqlStr = "SELECT * FROM DROPS WHERE PARTNAME = ('" & FabRun.PartName.Replace("'", "''") & "') AND (FINISH = '" & FabRun.Finish.Replace("'", "''") & "') AND (QTY > 0)"
        dropsDV = GetDataView(SqlStr, DataDB, "", True)
        dropsDV.Sort = "LENGTH"

        pulllistDT = New DataCls("SELECT * FROM PullList", DataDB, False, True, False)


        ' This query has no WHERE clause, so it counts every row in Patterns, not just the ones
        ' saved above.
        PatternCountView = GetDataView("SELECT PatternLength, COUNT(PatternLength) AS TotalQty FROM Patterns GROUP BY PatternLength", DataDB, "", True)
        ' For each pattern length, the needed count is filled from stock bins first, taking
        ' min(bin QTY, still needed) from each. With a need of 5 and bins of 3 and 4, rows for 3
        ' and 2 are written.
        For P1 As Integer = 0 To PatternCountView.Count - 1
            Totalqty = NullCheckLong(PatternCountView.Item(P1).Item("TotalQty"))
            TempQtyU = Totalqty

            For P2 As Integer = 0 To stockdv.Count - 1
                tempsingle = NullCheckSingle(PatternCountView.Item(P1).Item("PatternLength"))
                AvlPatLngth = tempsingle.ToString("#.####")
                tempsingle = NullCheckSingle(stockdv.Item(P2).Item("LENGTH"))
                ' Lengths are compared as four-decimal strings rather than as raw Single values.
                If AvlPatLngth = tempsingle.ToString("#.####") Then
                    TempQty = NullCheckLong(stockdv.Item(P2).Item("QTY"))
                    If TempQty < 1 Then Continue For

                    If TempQty < TempQtyU Then
                        TempQtyU = TempQtyU - TempQty
                    Else
                        TempQty = TempQtyU
                        TempQtyU = 0
                    End If
                    CheckRow = pulllistDT.DT.NewRow
                    CheckRow("Name") = FabRun.PartName
                    CheckRow("FINISH") = FabRun.Finish
                    CheckRow("LENGTH") = NullCheckSingle(PatternCountView.Item(P1).Item("PatternLength"))
                    CheckRow("QTY") = TempQty
                    CheckRow("Rack") = NullCheckStr(stockdv.Item(P2).Item("RACKNAME"))
                    CheckRow("BinNumber") = NullCheckLong(stockdv.Item(P2).Item("BINNO"))
                    CheckRow("RackType") = "STOCK"
                    CheckRow("SourceID") = NullCheckLong(stockdv.Item(P2).Item("PKey"))
                    CheckRow("OrderID") = FabRun.OrderID
                    pulllistDT.DT.Rows.Add(CheckRow)
                    If TempQtyU <= 0 Then Exit For


                End If

            Next

            ' Drops are used only for what stock could not cover. Any amount still short after the
            ' drops gets no pull-list row.
            If TempQtyU > 0 Then


                For P2 As Integer = 0 To dropsDV.Count - 1
                    tempsingle = NullCheckSingle(PatternCountView.Item(P1).Item("PatternLength"))
                    AvlPatLngth = tempsingle.ToString("#.####")

                    tempsingle = NullCheckSingle(dropsDV.Item(P2).Item("LENGTH"))
                    If AvlPatLngth = tempsingle.ToString("#.####") Then
                        TempQty = NullCheckLong(dropsDV.Item(P2).Item("QTY"))
                        If TempQty < 1 Then Continue For

                        If TempQty < TempQtyU Then
                            TempQtyU = TempQtyU - TempQty
                        Else
                            TempQty = TempQtyU
                            TempQtyU = 0
                        End If
                        CheckRow = pulllistDT.DT.NewRow
                        CheckRow("Name") = FabRun.PartName
                        CheckRow("FINISH") = FabRun.Finish
                        tempsingle = NullCheckSingle(PatternCountView.Item(P1).Item("PatternLength"))
                        CheckRow("LENGTH") = CSng(tempsingle.ToString("#.####"))
                        CheckRow("QTY") = TempQty
                        CheckRow("Rack") = NullCheckStr(dropsDV.Item(P2).Item("RACKNAME"))
                        CheckRow("BinNumber") = NullCheckLong(dropsDV.Item(P2).Item("BINNO"))
                        CheckRow("RackType") = "DROP"
                        CheckRow("SourceID") = NullCheckLong(dropsDV.Item(P2).Item("PKey"))
                        CheckRow("OrderID") = FabRun.OrderID
                        pulllistDT.DT.Rows.Add(CheckRow)
                        If TempQtyU <= 0 Then Exit For

                    End If

                Next

            End If

        Next

        pulllistDT.UpdateTable()
        pulllistDT.Dispose()
        pulllistDT = Nothing

        stockdv.Dispose()
        stockdv = Nothing

        dropsDV.Dispose()
        dropsDV = Nothing

        ' The patterns and pull list are already saved at this point. This test only decides the
        ' return value and the retry flag.
        If TrickOptimizer.UseOriginalOptimization OrElse CheckForInvalidMiterOptimization() Then
            ResetTrickOptimizerValues()

            READ_OPTIMIZED_FILE = True
        Else
            'ensure patterns dont exceed stock length due to misc.trim difference between optimization and not optimization
            TrickOptimizer.RetryOptimization = True
            Return False
        End If
        Exit Function


ReadFileErr:
        ' Every error shows its number and text and clears RetryOptimization so the caller does
        ' not loop. It then returns False through ExitReadFile.
        Select Case Err.Number
            Case Else
                MsgBox("Optimization Error --" & Err.Number & vbNewLine & Err.Description)
                TrickOptimizer.RetryOptimization = False
                GoTo ExitReadFile
        End Select
        Resume
        SafelyDisplayError(Err.Description, "")
        READ_OPTIMIZED_FILE = False
        Exit Function
        Resume


ExitReadFile:

        READ_OPTIMIZED_FILE = False

    End Function

    ''' <summary>
    ''' Returns Value unchanged when there are no stock sizes, and returns the only size when there
    ''' is just one. Otherwise it picks the closest size, rounded to four decimals. Because of the
    ''' &gt;= test, ties go to the later entry: for sizes 144 and 192 and a value of 168, it returns
    ''' 192.
    ''' </summary>
    Private Function FindNearestMatch(Value As Single) As Single
        Dim index As Integer
        Dim StockLength As Single

        StockLength = 100
        index = 0

        If OrigStockSizes Is Nothing OrElse OrigStockSizes.Count = 0 Then Return Value
        'this is for a very weird situation where a 3 foot setup does not have any "high side" pattern lengths to select from, as in there is nothing higher than 36 inches

        If OrigStockSizes.Count = 1 Then Return OrigStockSizes(0)
        For I As Integer = 0 To OrigStockSizes.Count - 1
            If Math.Abs(OrigStockSizes(index) - Value) >= Math.Abs(OrigStockSizes(I) - Value) Then
                index = I
            End If
        Next
        StockLength = CSng(OrigStockSizes(index).ToString("##.####"))
        FindNearestMatch = StockLength
        Exit Function

    End Function

    ''' <summary>
    ''' Greedily packs CUT_SIZES onto the drops in DROP_LIST, shortest drop first, and returns
    ''' pattern text. All three string arguments are changed in place. On no result or an error,
    ''' DROP_LIST and CUT_SIZES are restored and UsedPieces is cleared.
    ''' </summary>
    Private Function CHEW_UP_DROPS(ByRef DROP_LIST As String, ByRef CUT_SIZES As String, ByRef UsedPieces As String, ByRef SAW_BLADE As Single) As String
        On Error GoTo SAFE_EXIT

        Dim Pattern_Yield As Double
        Dim Total_Pieces As Double
        Dim PatternCount As Integer
        Dim CUTSIZES_BACKCOPY As String
        Dim USEDPIECESLIST_BACKCOPY As String

        Dim ORIG_DROPLIST As String
        Dim ORIG_CUTSIZES As String

        Dim I, PzCount, Chr_Count, dEl_Posn, POS_ As Integer
        Dim DropLength, PieceLength, DropCutTotal As Double
        Dim Check_Break As Boolean
        Dim DROPARR() As Double
        Dim DROPCHOP As String = ""
        Dim DROPSTR As String, PIECESTR As String

        ORIG_DROPLIST = DROP_LIST
        ORIG_CUTSIZES = CUT_SIZES

        ' PzCount is at least 1, and the array has room past the filled entries. The trailing
        ' zeros are what stop MIN_RVECGRZERO's scan.
        PzCount = IMax(1, COUNT_(DROP_LIST, 92))
        ReDim DROPARR(PzCount + 2)

        UsedPieces = ""
        CUTSIZES_BACKCOPY = "" 'INITIALIZE
        USEDPIECESLIST_BACKCOPY = "" 'INITIALIZE
        ' Each pass takes the shortest positive drop and tries the cut sizes in list order. Used
        ' sizes have their slot marked -1 through INSERT, and -1 entries are skipped. The drop is
        ' then removed from the list.
        While Len(DROP_LIST) > 0
            For I = 1 To COUNT_(DROP_LIST, 92)
                DROPARR(I - 1) = Val(EXTRACT_(DROP_LIST, I, "\"))
            Next
            DropLength = MIN_RVECGRZERO(DROPARR)
            DROPSTR = "\" & DropLength & "\"
            DropCutTotal = 0
            Chr_Count = 0
            Check_Break = True
            CUTSIZES_BACKCOPY = CUT_SIZES
            USEDPIECESLIST_BACKCOPY = UsedPieces
            For dEl_Posn = 1 To COUNT_(CUT_SIZES, 92)
                PieceLength = Val(EXTRACT_(CUT_SIZES, dEl_Posn, "\"))
                If PieceLength <> -1 Then
                    Check_Break = False
                    Chr_Count = Chr_Count + 1
                    If Chr_Count = 1 Then
                        ' The first piece needs no kerf and must be shorter than the drop or
                        ' exactly equal to it. Later pieces need their length plus the blade to
                        ' stay under the drop, and the running total plus that to fit within it.
                        ' For drop 100, blade 0.125 and sizes 60, 30, 20: 60 fits, 30 brings the
                        ' total to 90.125, and 20 is skipped.
                        If PieceLength >= DropLength And Not (DropLength / PieceLength = 1) Then
                            GoTo SKIPCHOP
                        End If
                    Else
                        If PieceLength + SAW_BLADE >= DropLength Then
                            GoTo SKIPCHOP
                        End If
                        If PieceLength + SAW_BLADE + DropCutTotal > DropLength Then
                            GoTo SKIPCHOP
                        End If
                    End If
                    If Chr_Count = 1 Then
                        DropCutTotal = DropCutTotal + PieceLength
                    Else
                        DropCutTotal = DropCutTotal + PieceLength + SAW_BLADE
                    End If
                    UsedPieces = UsedPieces & PieceLength & "\"
                    DROPSTR = DROPSTR & PieceLength & "\"
                    INSERT("-1", CUT_SIZES, dEl_Posn, "\")
SKIPCHOP:
                End If
            Next

            ' Cannibal_Min_Yield is a percent. A drop filled below it, such as 0.80 against 85,
            ' gets its picks undone from the backup copies. It is still removed from the list.
            If Val(Format(DropCutTotal / DropLength, "0.###")) < (Cannibal_Min_Yield / 100) Then
                CUT_SIZES = CUTSIZES_BACKCOPY '''IS THE REMAINING COPY OF CUT_SIZES IF DROPLENGTH FAILED TO FULLY USE IT SELF
                UsedPieces = USEDPIECESLIST_BACKCOPY
            Else
                ' A pattern line is written only when the drop string grew past its starting
                ' "\length\" form. The line reads yield\1\droplength\pieces...\leftover\ and ends
                ' with a line feed.
                If COUNT_(DROPSTR, 92) > 2 Then
                    DROPSTR = DROPSTR & (DropLength - DropCutTotal) & "\" & Chr(10)
                    Pattern_Yield = Pattern_Yield + Val(Format(DropCutTotal / DropLength, "0.###"))
                    Total_Pieces += DropCutTotal
                    PatternCount = PatternCount + 1
                    DROPCHOP = DROPCHOP & Format(DropCutTotal / DropLength, "0.###") & "\" & "1" & DROPSTR
                Else
                    ' Check_Break stays True when every cut size is already -1, which ends
                    ' packing. Otherwise the loop moves on only while more than three characters
                    ' of drop list remain.
                    If Check_Break = True Then Exit While
                    If Len(DROP_LIST) > 3 Then GoTo NEXTLOOP
                    Exit While
                End If
            End If
NEXTLOOP:
102:
            ' Removes the used drop by wrapping the list in separators and cutting out "\length".
            ' For "120\100\144\" and a length of 100, "\120\100\144\" becomes "\120\144\", then
            ' "120\144\".
            DROPSTR = DropLength
            DROP_LIST = "\" & DROP_LIST
            Chr_Count = Len(DROPSTR)
            POS_ = MATCH(DROP_LIST, "\" & DROPSTR & "\", 1, -1, -1)
            DROP_LIST = Mid(DROP_LIST, 1, POS_ - 1) & Mid(DROP_LIST, POS_ + Chr_Count + 1)
            DROP_LIST = Mid(DROP_LIST, 2)
            ' ReDim clears the array to zeros for the next pass. The shrinking drop list still
            ' fits in the smaller bound.
            ReDim DROPARR(PzCount)
            DropCutTotal = 0
        End While

        DROPSTR = ""


        If DROPCHOP Is Nothing Then
            DROPCHOP = ""
        End If

        ' On success, a header of average yield\total used length\\pattern count\ is placed before
        ' the pattern lines.
        If DROPCHOP <> "" AndAlso PatternCount > 0 AndAlso DROPCHOP.Length > 11 Then

            DROPCHOP = Pattern_Yield / PatternCount & "\" & Total_Pieces & "\\" & PatternCount & "\" & Chr(10) & DROPCHOP


            'FOR INSERTING THE NON_USED CUT_SIZES
            For I = 1 To COUNT_(CUT_SIZES, 92)
                ' CUT_SIZES is rebuilt from the entries not marked -1, leaving only the sizes not
                ' placed on a drop.
                PIECESTR = EXTRACT_(CUT_SIZES, I, "\")
                If PIECESTR = "-1" Then GoTo Insert_Loop1
                DROPSTR = DROPSTR & PIECESTR & "\"
Insert_Loop1:
            Next
            CUT_SIZES = DROPSTR

        Else

            DROPCHOP = ""
            UsedPieces = ""
            DROP_LIST = ORIG_DROPLIST
            CUT_SIZES = ORIG_CUTSIZES

        End If

        Return DROPCHOP

' On any error, the inputs are put back and an empty string is returned, just like the no-result
' path.
SAFE_EXIT:
        SafelyDisplayError(Err.Description, "")
        UsedPieces = ""
CHEW_UP_DROPSX:
        CHEW_UP_DROPS = ""
        DROP_LIST = ORIG_DROPLIST
        CUT_SIZES = ORIG_CUTSIZES
        Exit Function
        Resume

    End Function

    ''' <summary>
    ''' Scans from index 0 and stops after reading the first element that is not positive, keeping
    ''' the smallest nonzero value seen. For [120, 100, 144, 0] it returns 100. The array must hold
    ''' such an element before its upper bound, and if element 0 is not positive it is returned as
    ''' is.
    ''' </summary>
    Private Function MIN_RVECGRZERO(ByRef REAL_VEC1() As Double) As Double
        'This function returns the minimum value of all the
        'elements of a real vector that are > 0.
        Dim I As Integer
        Dim REALMIN As Double
        Dim REALVAL As Double

        MIN_RVECGRZERO = 0
        REALVAL = REAL_VEC1(0)
        REALMIN = REALVAL

        I = 1
        While REALVAL > 0
            REALVAL = REAL_VEC1(I)
            If REALMIN > REALVAL And REALVAL <> 0 Then REALMIN = REALVAL
            I = I + 1
        End While
        MIN_RVECGRZERO = REALMIN

    End Function


End Module
