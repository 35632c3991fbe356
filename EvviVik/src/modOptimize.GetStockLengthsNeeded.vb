Option Explicit On

Imports System.Runtime.InteropServices

Partial Module modOptimize


    Public Function GetStockLengthsNeeded(ByRef SORTED_STOCK_LIST As String, ByRef dDefaultSLSize As Double) As String

        On Error GoTo ErrorHandler
        '  LOOP THROUGH PROCESS OF REQUESTING NEW STOCK LENGTHS IF 'OUT OF STOCK'
        '  MESSAGE IS RETURNED FROM WINOPT PATTERN.

        GetStockLengthsNeeded = ""
        Dim T As Integer ' COUNTS NO. OF LOOPS PERFORMED
        Dim strOptList As String
        Dim strPattern As String
        Dim strLastPattern As String = ""
        Dim strNewStockList() As String
        Dim InsertStr As String
        Dim NumItems As Integer
        Dim dBaseStockLength As Double
        Dim lNumStockItemsAdded As Integer
        Dim maxLen As String

        Dim defaultBladeWidth As String

        maxLen = CStr(12)


        strOptList = ""
        defaultBladeWidth = ".01\1.0\.90\S\5.5\10\" & CStr(dDefaultSLSize) & "\"

        C_LINEAR_OPTIMIZER(GetAppPath(), 2, maxLen, 0.1, False, defaultBladeWidth, SORTED_STOCK_LIST, False)
        strPattern = Marshal.PtrToStringAnsi(C_WINOPT_PATTERN())

        If InStr(strPattern, "OUT OF STOCK") > 0 Then

            'ADD NEW STOCK LENGTHS TO END OF STOCK LIST UNTIL ALL ARE LONG ENOUGH
            'REQUIRED FOR THE CUT LIST ITEMS.
            'THIS ASSUMES THAT WINOPT PATTERN WILL ONLY ADD THE LAST
            'STOCK LENGTH ENCOUNTERED IN THE SORTED_STOCK_LIST.
            'MUST ALSO CHECK THAT SORTED STOCK LIST INCLUDES RACK POSITION
            'INFORMATION FOR ITEMS.
            'dBaseStockLength needs to be longer than the longest part.

            strNewStockList = Split(SORTED_STOCK_LIST, vbCrLf)
            NumItems = COUNT_(strNewStockList(0), 92) '92 = "\"
            ' Field 3 of the first stock line is the base length that is handed back to the
            ' caller.
            dBaseStockLength = Val(TEXTRACT(strNewStockList(0), 3, "\"))
            ' Field 4 holds how many stock items were already added, so new numbering continues
            ' from it.
            lNumStockItemsAdded = NullCheckLong(TEXTRACT(strNewStockList(0), 4, "\"))

            ' The loop ends when the optimizer stops reporting OUT OF STOCK, or when one more stock
            ' length leaves the plan as it was: what is left is longer than that stock.
            Do Until InStr(strPattern, "OUT OF STOCK") = 0 Or strPattern = strLastPattern

                'TO PREVENT BLOCKING ON HIGH SPEED MACHINES (LIKE THE TX HAAS)
                'MODERATE THIS INCREMENTING LOOP WITH DOEVENTS
                If T = 1000 Then My.Application.DoEvents()
                ' The UI is yielded to only at these five counts, not on every pass.
                If T = 2000 Then My.Application.DoEvents()
                If T = 3000 Then My.Application.DoEvents()
                If T = 4000 Then My.Application.DoEvents()
                If T = 5000 Then My.Application.DoEvents()
                T += 1

                'SET ITEM POS.
                'ASSUMES THAT THERE ALREADY EXIST ENOUGH SL MEMBERS TO 'ABSORB'
                '    'WHAT THIS SUB IS ADDING. IF NOT THEN THIS SUB SHOULD GENERATE THEM.

                InsertStr = CStr(T + lNumStockItemsAdded)
                ' Writes the running count into field 4 of the stock list so the optimizer sees
                ' one more stock length each pass. With 3 already added, the first pass writes 4
                ' and the next writes 5.
                INSERT(InsertStr, SORTED_STOCK_LIST, 4, "\")

                strLastPattern = strPattern
                C_LINEAR_OPTIMIZER(GetAppPath(), 2, maxLen, 0.1, False, defaultBladeWidth, SORTED_STOCK_LIST, False)
                strPattern = Marshal.PtrToStringAnsi(C_WINOPT_PATTERN())

            Loop

        End If
        ' The result is the count, CHR(250), the base length, CHR(250), then CHR(255). It stays
        ' empty when the first optimization needed no extra stock.
        If T > 0 Then GetStockLengthsNeeded = CStr(T) & Chr(250) & dBaseStockLength & Chr(250) & Chr(255)

        Exit Function

ErrorHandler:
        SafelyDisplayError(Err.Description, "")
        Exit Function
        Resume

    End Function

    Public Sub OptimizeDrops(ByRef sDrops As String, ByRef sPartName As String,
                             ByRef SFINISH As String)

        On Error GoTo ErrorHandler


        Dim Drops As String
        Dim strDrop As String
        'SFINISH used to be just 'FINISH' but VB2019 thinks it is a module or something

        Dim finished As Boolean
        Dim cd As DataCls
        Dim i As Integer

        Dim SqlStr As String
        Dim strLengths As String
        Dim strOpt As String
        Dim v As Integer
        Dim ii As Integer

        ' Single quotes are doubled so names that contain apostrophes still form a valid SQL
        ' literal.
        SqlStr = "SELECT * FROM CUTLIST WHERE NAME ='" & Replace(sPartName, "'", "''") & "' AND FINISH = '" & Replace(SFINISH, "'", "''") & "' ORDER BY [length] Desc, [bin_info] asc;"
        cd = New DataCls(SqlStr, DataDB, False, False, False)


        strLengths = ""
        ' Each row is expanded into Qty copies of its length, each followed by a backslash,
        ' longest first. For example, Qty 3 at 24.5 gives "24.5\24.5\24.5\".
        For i = 0 To cd.DT.Rows.Count - 1
            For ii = 1 To CInt(cd.DT.Rows(i)("Qty"))
                strLengths = strLengths & NullCheckSingle(cd.DT.Rows(i)("Length")) & "\"
            Next ii
        Next i

        strOpt = CHEW_UP_DROPS(sDrops, strLengths, Drops, optSAW_KERF)

        If strOpt <> "" Then
            ' An empty strLengths at this point is taken to mean every listed length was covered.
            If strLengths = "" Then
                'strOpt exists and all lengths were used
                ExecuteSQL("UPDATE CutList SET Used = Qty WHERE NAME ='" & Replace(sPartName, "'", "''") &
                           "' AND FINISH = '" & Replace(SFINISH, "'", "''") & "'", DataDB)

            Else
                'UPDATE - DON'T DELETE THE USED ITEMS TO KEEP COUNT CORRECT
                SqlStr = "SELECT * FROM CUTLIST WHERE NAME ='" & Replace(sPartName, "'", "''") & "' AND FINISH = '" & Replace(SFINISH, "'", "''") & "' ORDER BY [length] asc, [bin_info] asc;"
                ' Reloaded in ascending order and opened for update. Each match is written back at
                ' once by UpdateTable.
                cd = New DataCls(SqlStr, DataDB, True, False, False)

                For i = 0 To cd.DT.Rows.Count - 1


                    ' For each drop left by CHEW_UP_DROPS, search the rows in a circle starting
                    ' from the current row. Take the first row whose length equals the drop and
                    ' whose Used is below Qty, and add one to its Used. The row index carries over
                    ' from one drop to the next. Lengths are compared as Singles, as they were
                    ' written, and a drop that no row takes is passed over after one full circle.
                    For v = 1 To COUNT_(Drops, 92)
                        strDrop = TEXTRACT(Drops, CShort(v), "\")
                        finished = False
                        Dim Steps As Integer = 0
                        Do Until finished
                            If NullCheckLong(cd.DT.Rows(i)("Used")) < NullCheckLong(cd.DT.Rows(i)("Qty")) And CSng(Val(strDrop)) =
                                   NullCheckSingle(cd.DT.Rows(i)("Length")) Then
                                cd.DT.Rows(i)("Used") =
                                    CDbl(cd.DT.Rows(i)("Used")) + 1
                                cd.UpdateTable()
                                finished = True
                            Else
                                i = i + 1
                                If i > cd.DT.Rows.Count - 1 Then i = 0
                                Steps += 1
                                If Steps >= cd.DT.Rows.Count Then finished = True
                            End If
                        Loop
                    Next v
                    ' This makes the outer loop run only once. The index above is a moving cursor,
                    ' not a loop over rows.
                    Exit For
                Next i

            End If
        End If

        cd.Dispose()
        cd = Nothing

        Exit Sub

ErrorHandler:
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume

    End Sub

    Public Sub CreateFabOnlyPatterns()

        On Error GoTo ErrorHandler

        'Patterns PullList PatternDetails
        'delete all the old patterns
        ExecuteSQL("TRUNCATE TABLE Patterns", DataDB)
        ExecuteSQL("TRUNCATE TABLE PatternDetails", DataDB)
        ExecuteSQL("TRUNCATE TABLE PullList", DataDB)

        Dim P As New DataCls("SELECT * FROM Patterns", DataDB, True, True, True)
        ' The handler fills in the generated PKey after each insert, which the PKey read after
        ' AddRow relies on.
        AddHandler P.DA.RowUpdated, AddressOf OnRowUpdated_PKey 'GET THE PKEYS WHEN YOU UPDATE

        Dim PD As New DataCls("SELECT * FROM PatternDetails", DataDB, True, True, True)
        Dim C As DataCls
        Dim PA As DataCls
        Dim Row As DataRow
        Dim RowP As DataRow
        Dim RowPD As DataRow
        Dim DV As DataView
        Dim i As Integer
        Dim PatternCount As Integer
        Dim j As Integer
        Dim PatternID As Integer
        Dim Remainder As Single
        Dim TempRemainder As Single
        Dim strSql As String
        Dim PatternLength As Single
        Dim Yield As Single
        Dim NumGuys As Integer
        Dim totalQty As Integer


        strSql = "SELECT * FROM CUTLIST " &
                 "WHERE (FabOnly = 1) AND (QTY - QTY_CUT > 0) " &
                 "AND (OrderID = " & FabRun.OrderID.ToString &
                 ") AND (NAME = '" & FabRun.PartName.Replace("'", "''") &
                 "') AND (FINISH = '" & FabRun.Finish.Replace("'", "''") &
                 "') AND (BATCH = '" & FabRun.Batch.Replace("'", "''") &
                 "') ORDER BY Length"

        C = New DataCls(strSql, DataDB, True, False, False)
        ' The DefaultView sort does not reorder DT.Rows. The loop follows the ORDER BY of the
        ' query.
        C.DT.DefaultView.Sort = "Length"

        PatternCount = 0
        Yield = 1
        Remainder = 0
        ' There is one pattern per cut list row. Its pattern length is that row's LENGTH, with
        ' yield 1.
        For i = 0 To C.DT.Rows.Count - 1
            NumGuys += 1
            TempRemainder = PatternLength
            PatternCount += 1
            Row = P.DT.NewRow
            Row("OrderID") = FabRun.OrderID
            Row("ORDER") = FabRun.OrderName
            Row("DateCreated") = Now.ToString
            Row("BATCH") = FabRun.Batch
            Row("MinLength") = 0

            Row("TotalYield") = Left(CStr(Yield), 5)
            Row("Trim") = sngTrim
            Row("Drop") = 0
            Row("SawKerf") = optSAW_KERF
            Row("PatternNumber") = PatternCount
            Row("UsableDrop") = Useable_Drop
            PatternLength = NullCheckSingle(C.DT.Rows(i)("LENGTH"))
            Row("PatternLength") = PatternLength
            Row("Yield") = 1
            'ADD ROW ALSO UPDATES THE PARENT TABLE (MASTER)
            P.AddRow(Row)
            PatternID = NullCheckLong(Row("PKey"))

            j = 0

            TempRemainder = TempRemainder - PatternLength
            If TempRemainder <= 0 Then
                TempRemainder = TempRemainder + optSAW_KERF
            End If
            j = j + 1

            RowPD = PD.DT.NewRow
            RowPD("OrderID") = FabRun.OrderID
            RowPD("NAME") = FabRun.PartName
            RowPD("FINISH") = FabRun.Finish

            ' The detail LENGTH comes from CutLength rounded to 4 places, so 12.34567 becomes
            ' 12.3457.
            RowPD("LENGTH") = CSng(FormatNumber(
                NullCheckSingle(C.DT.Rows(i)("CutLength")), 4))
            ' The remaining quantity is always above zero because the WHERE clause requires QTY -
            ' QTY_CUT > 0.
            RowPD("QTY") = NullcheckLong(C.DT.Rows(i)("QTY")) - NullcheckLong(C.DT.Rows(i)("QTY_CUT"))
            RowPD("POSITION") = 0
            RowPD("PatternID") = PatternID
            RowPD("PatternNumber") = PatternCount
            RowPD("CutListID") = NullCheckLong(C.DT.Rows(i)("PKey"))
            RowPD("PartFunction") = NullCheckStr(C.DT.Rows(i)("PartFunction"))
            RowPD("FrameName") = C.DT.Rows(i)("FrameName")
            RowPD("FrameSetName") = NullCheckStr(C.DT.Rows(i)("FRAMESET"))
            RowPD("StickID") = NullCheckStr(C.DT.Rows(i)("StickID"))
            RowPD("LeadAngle") = NullCheckSingle(C.DT.Rows(i)("LeadAngle"))
            RowPD("TrailAngle") = NullCheckSingle(C.DT.Rows(i)("TrailAngle"))
            RowPD("PartDepth") = NullCheckSingle(C.DT.Rows(i)("PartDepth"))
            RowPD("PartHeight") = NullCheckSingle(C.DT.Rows(i)("PartHeight"))
            RowPD("BlockAdd") = NullCheckSingle(C.DT.Rows(i)("BlockAdd"))
            RowPD("CutLength") = NullCheckSingle(C.DT.Rows(i)("CutLength"))
            RowPD("Barcode") = NullCheckSingle(C.DT.Rows(i)("Barcode"))
            PD.DT.Rows.Add(RowPD)

        Next
        C.UpdateTable()
        C.Dispose()
        C = Nothing

        PD.UpdateTable()
        PD.Dispose()
        PD = Nothing

        P.Dispose()
        P = Nothing

        'NOW every part cut will create a new pattern.  
        'Next we will generate the pull list.
        Dim PL As DataCls
        PL = New DataCls("SELECT * FROM PullList", DataDB, False, True, False)

        ' This counts patterns per length, not detail quantities. Three patterns at 96 give one
        ' pull row with QTY 3.
        DV = GetDataView("SELECT PatternLength, COUNT(PatternLength) AS TotalQty FROM Patterns " &
                         "GROUP BY PatternLength", DataDB, "", True)

        'GET EACH NN PATTERN QTY TOTALS BY LENGTH FROM PATTERNS TABLE.
        For i = 0 To DV.Count - 1
            totalQty = NullCheckLong(DV(i)("TotalQty"))
            RowP = PL.DT.NewRow
            RowP("Name") = FabRun.PartName
            RowP("FINISH") = FabRun.Finish
            RowP("LENGTH") = NullCheckSingle(DV(i)("PatternLength"))
            RowP("QTY") = totalQty
            RowP("Rack") = "FAB ONLY"
            RowP("BinNumber") = 0
            RowP("RackType") = "FAB ONLY"
            RowP("SourceID") = 0
            RowP("OrderID") = FabRun.OrderID
            PL.DT.Rows.Add(RowP)

        Next
        PL.UpdateTable()
        PL.Dispose()
        PL = Nothing

        Exit Sub

ErrorHandler:
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume

    End Sub

    Public Sub ResetTrickOptimizerValues()

        ' Returns every optimizer trick flag to its default before the next optimization.
        TrickOptimizer.DropWillBindOnMiterSaws = False
        TrickOptimizer.HasNegativeDrop = False
        TrickOptimizer.RetryOptimization = False
        TrickOptimizer.TrickFactor = 0
        TrickOptimizer.UseOriginalOptimization = False

    End Sub

End Module
