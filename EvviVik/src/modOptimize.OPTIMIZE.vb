' Plans the cut for one part, finish and batch. It resets the pattern tables and fills two
' backslash-separated strings for the native C_LINEAR_OPTIMIZER. READY_WINDOW holds stock bars
' and, optionally, drops, followed by the unique piece lengths and quantities. COMPLETE_STRING
' holds fixed settings. When drops are set to be used up first, CHEW_UP_DROPS cuts pieces from
' them. Its pattern is either read on its own or merged into the optimizer's pattern before
' READ_OPTIMIZED_FILE stores it. TrickOptimizer is shared with the caller and carries retry state:
' a failed retry can set UseOriginalOptimization and return False so the caller runs again.
' OrigStockSizes is refilled on every call.
Imports System.Runtime.InteropServices
Imports System.Windows
Imports System.Windows.Forms.Application
Imports C1.Win.C1Command
Imports C1.Win.C1FlexGrid

Partial Module modOptimize

    ''' <summary>
    ''' Plans the cut for FabRun's part, finish and batch and writes the result through
    ''' READ_OPTIMIZED_FILE. Returns True when a pattern is read or there is nothing to cut, and
    ''' False on failure or when a retry with the original optimization is requested. A runtime
    ''' error is shown and fails the optimization.
    ''' </summary>
    Public Function OPTIMIZE(ByRef fileType As Short, ByRef DataPath As String) As Boolean
        ' Any runtime error goes to ErrorHandler, which shows the message and resumes at
        ' OptimizeFailed, so the function returns False and still passes through CleanUp.
        On Error GoTo ErrorHandler

        ' Module-level list of original stock and drop lengths, filled in the loops below and
        ' cleared and released in CleanUp.
        OrigStockSizes = New List(Of Single)

        Dim Break_Diff As Double
        Dim tString As String
        Dim TEMPWND As String
        Dim DDIM As Double

        ' Pattern tables are emptied before each run so READ_OPTIMIZED_FILE writes into clean
        ' tables.
        Call ExecuteSQL("TRUNCATE TABLE Patterns", DataDB)
        Call ExecuteSQL("TRUNCATE TABLE PatternDetails", DataDB)
        Call ExecuteSQL("TRUNCATE TABLE PullList", DataDB)
        ' QtyUsed is reset to the already-cut count for this order, part, finish and batch; the
        ' drop allocation below adds to it from there. Single quotes are doubled so names are
        ' valid SQL literals.
        Call ExecuteSQL("UPDATE CUTLIST SET QtyUsed = QTY_CUT WHERE OrderID = " & FabRun.OrderID.ToString & " AND NAME = '" & FabRun.PartName.Replace("'", "''") & "' AND FINISH = '" & FabRun.Finish.Replace("'", "''") & "' AND BATCH = '" & FabRun.Batch.Replace("'", "''") & "'", DataDB)

        If bOptimize = False Then
            ' With optimization off, PreOptimizedRun handles the run and the function's value is
            ' left at its default of False.
            Call PreOptimizedRun()
            Exit Function
        End If

        Dim Sngl As Boolean
        Dim EM As Boolean
        Dim TestNB As Boolean
        Dim l As Integer
        Dim i As Integer
        Dim j As Integer
        Dim r As Integer
        Dim DROP_COUNTER As Integer
        Dim BREAK_NO_BREAK As Short
        Dim STUPID_STOCK As Integer
        Dim ARRAY_SIZE As Integer
        Dim rstDIMENSION As DataView
        Dim rstDIMENSIONDetail As DataView
        Dim rstSYSTEMSETTINGS As DataView
        Dim rstORDER As DataView
        Dim clsORDER As DataCls
        Dim aryMatchPart As String()
        Dim aryLengths As String()
        Dim ArrayItem As String
        Dim _SQL As String

        Dim COMPLETE_STRING As String
        Dim READY_WINDOW As String
        Dim READ_OPTIMIZED_PATTERN As String
        Dim CUT_LIST As String
        Dim Drop_Bars As String
        Dim DROP_PATTERN As String
        Dim DROP_CUTS As String

        Dim Counter As Integer
        Dim REMAIN As Single

        Dim MULTIPLES As Boolean
        Dim AFFORDABLE_NUMBER As Integer
        Dim sngFIRSTPIECE As Single

        Dim ESTIMATED_TIME As Double

        Dim HasDifferentQuantities As Boolean
        Dim ary() As String
        Dim aryPieces() As String
        Dim strExtractedLine As String
        Dim ExtractedPieceQuan As Integer
        Dim iPieceQuantities() As Integer

        Const strState As String = "OPTIMIZING...."    ' Assign the string (40 characters max). 
        Dim dTextBoxWidth As Integer    ' Declare a variable to set the width of a text box.

        BREAK_NO_BREAK = 0
        SORTED_DROP_LIST = ""

        ' Deletes every .wnd file in the application folder, then spins with DoEvents until Dir no
        ' longer finds one, so the run only continues once the deletion is visible.
        If Dir(My.Application.Info.DirectoryPath & "\*.wnd", FileAttribute.Normal) <> "" Then
            Kill(My.Application.Info.DirectoryPath & "\*.wnd")
            While Dir(My.Application.Info.DirectoryPath & "\*.wnd", FileAttribute.Normal) <> ""
                Application.DoEvents()
            End While
        End If

        rstSYSTEMSETTINGS = GetDataView("SELECT * FROM SystemSettings WHERE MachineNumber = " & RhinoVersion, DataDB, "", True)

        COMPLETE_STRING = ".01\1.0\.90\S\5.5\10\288\"

        My.Forms.frmMain.Cursor = Cursors.WaitCursor
        My.Application.DoEvents()

        ' Compute the length of the text in the string and set the width of the text box to make sure that the text displays properly.
        dTextBoxWidth = CShort((1.0 - Len(strState) / 65) * 24.0 + 10)
        ' For the 14-character state text the formula gives about 28.8, which rounds to 29, so the
        ' upper clamp yields 24.
        If dTextBoxWidth > 24 Then dTextBoxWidth = 24
        If dTextBoxWidth < 10 Then dTextBoxWidth = 10

        ' The global kerf is the default; on the two RhinoStop versions, the Extrusion row for the
        ' part can override it (only above 0.01) and supplies the multiplier, match, offset and
        ' label settings.
        optSAW_KERF = Saw_Kerf
        If RhinoVersion = RV.vRhinoStop_2 Or RhinoVersion = RV.vRhinoStop_1 Then
            Dim rsExt As DataView
            rsExt = GetDataView("SELECT * FROM Extrusion WHERE PART_NAME = '" & FabRun.PartName.Replace("'", "''") & "'", DataDB, "", True)
            If rsExt.Count > 0 Then
                If NullCheckNum(rsExt(0)("Saw_kerf"), 0) > 0.01 Then
                    optSAW_KERF = CType(NullCheckNum(rsExt(0)("Saw_kerf"), 0), Single)
                End If
                If NullCheckNum(rsExt(0)("Multiplier"), 0) > 0 Then
                    FabRun.Multiplier = rsExt(0)("Multiplier")
                End If
                FabRun.MatchPart = NullCheckStr(rsExt(0)("MatchPart"))
                FabRun.MatchFinish = NullCheckStr(rsExt(0)("MatchFinish"))
                FabRun.Offset = NullCheckNum(rsExt(0)("Offset"), 0)
                FabRun.LabelOffset = NullCheckNum(rsExt(0)("LabelOffset"), 0)
                FabRun.LabelQuantity = NullCheckNum(rsExt(0)("LabelQuantity"), 0)
                FabRun.Multiples = CInt(NullCheckNum(rsExt(0)("Multiples"), 0))
                If FabRun.MatchPart <> "" Then
                    Dim iCounter As Integer
                    ' MatchMultiplier is built in step with the pipe-separated MatchPart list. The
                    ' separator is added even when a part has no Extrusion row, so "A|X|B" with
                    ' multipliers 2 and 3 for A and B appends "2||3", keeping positions aligned.
                    aryMatchPart = FabRun.MatchPart.Split(CChar("|"))
                    For iCounter = 0 To aryMatchPart.Count - 1
                        rsExt = GetDataView("SELECT * FROM Extrusion WHERE PART_NAME = '" & aryMatchPart(iCounter).Replace("'", "''") & "'", DataDB, "", True)
                        If rsExt.Count > 0 Then
                            FabRun.MatchMultiplier += CStr(NullCheckNum(rsExt(0)("Multiplier"), 0))
                        End If
                        If iCounter <> aryMatchPart.Count - 1 Then
                            FabRun.MatchMultiplier += "|"
                        End If
                    Next
                End If
                ' A zero multiplier becomes 1 so the label quantity is not wiped out; for example,
                ' 2 labels with multiplier 3 become 6.
                If FabRun.Multiplier = 0 Then FabRun.Multiplier = 1
                FabRun.LabelQuantity = FabRun.LabelQuantity * FabRun.Multiplier
            End If
        End If
        ' If neither source gave a kerf of at least 0.01, a fixed 0.1875 is used.
        If optSAW_KERF < 0.01 Then optSAW_KERF = 0.1875

        ' STrim is the total trim; sngTrim is the same value clamped at zero.
        STrim = FabRun.LeadTrim + FabRun.TrailTrim
        Break_Diff = STrim

        If Break_Diff < 0 Then
            sngTrim = 0
        Else
            sngTrim = Break_Diff
        End If

        sngStockDeduction = 0
        ' sngStockDeduction is taken off every bar length. When the pusher minimum exceeds the
        ' trail trim, the lead trim plus the pusher minimum is used. For example, lead 1 and
        ' pusher 6 give 7. The exception is RhinoStop with a jig tool longer than the pusher
        ' minimum, which uses lead plus trail like the other case.
        If MinDim(YASKAWA.mPusher) > 0 AndAlso MinDim(YASKAWA.mPusher) > FabRun.TrailTrim Then
            If (RhinoVersion = RV.vRhinoStop_1 Or RhinoVersion = RV.vRhinoStop_2) And Jigtool > MinDim(YASKAWA.mPusher) Then
                sngStockDeduction = NullCheckNum(FabRun.LeadTrim + FabRun.TrailTrim, 4)
            Else
                sngStockDeduction = NullCheckNum(FabRun.LeadTrim + MinDim(YASKAWA.mPusher), 4)
            End If
        Else
            sngStockDeduction = NullCheckNum(FabRun.LeadTrim + FabRun.TrailTrim, 4)
        End If
        '###########################################################################################################

        TEMPWND = ""
        sCurrentOptFinish = FabRun.Finish

        hdrREMOTE.Run_Name = "OPTIMIZE"
        hdrREMOTE.Product_Color = sCurrentOptFinish
        hdrREMOTE.Stock_Name = FabRun.PartName
        hdrREMOTE.Stock_Color = vbTab
        hdrREMOTE.SAW_KERF = optSAW_KERF

        DROP_COUNTER = 0
        Drop_Bars = ""
        DROP_PATTERN = ""
        READY_WINDOW = ""
        ' Only stock rows with positive quantity for this part and finish are read, shortest
        ' first.
        _SQL = "SELECT PARTNAME, Finish, Length, QTY, PKey FROM STOCK WHERE QTY > 0 AND PARTNAME = '" & FabRun.PartName.Replace("'", "''") & "' AND FINISH = '" & sCurrentOptFinish.Replace("'", "''") & "' ORDER BY Length"
        rstDIMENSION = GetDataView(_SQL, DataDB, "", True)

        ' TrickFactor is 0 on a first run or when the original optimization is requested. On each
        ' retry it grows by 0.1 while below 0.5, then by 0.5 per retry.
        If TrickOptimizer.UseOriginalOptimization Then
            TrickOptimizer.TrickFactor = 0
        Else
            If TrickOptimizer.RetryOptimization = True Then
                If TrickOptimizer.TrickFactor < 0.5 Then
                    TrickOptimizer.TrickFactor = (TrickOptimizer.TrickFactor + 0.1)
                Else
                    TrickOptimizer.TrickFactor = TrickOptimizer.TrickFactor + 0.5
                End If
            Else
                TrickOptimizer.TrickFactor = 0
            End If

        End If

        i = 0
        ' Rows with quantity below 1 or a non-positive length are skipped. The i counter counts
        ' accepted entries for the header written after the drop loop.
        For Counter = 0 To rstDIMENSION.Count - 1
            If NullCheckLong(rstDIMENSION(Counter)("QTY")) < 1 Then GoTo NextDim
            If NullCheckSingle(rstDIMENSION(Counter)("length")) <= 0 Then GoTo NextDim
            ' On a retry, a bar whose usable length minus TrickFactor falls under 24 ends the run.
            ' If the drop would bind on the miter saws without a negative drop, trick values are
            ' reset and the original optimization is requested. Otherwise a failure is shown and
            ' retrying stops.
            If TrickOptimizer.RetryOptimization Then
                REMAIN = NullCheckSingle(rstDIMENSION(Counter)("length")) - sngStockDeduction
                If REMAIN - TrickOptimizer.TrickFactor < 24 Then
                    If TrickOptimizer.DropWillBindOnMiterSaws And Not TrickOptimizer.HasNegativeDrop Then
                        Call ResetTrickOptimizerValues()
                        TrickOptimizer.UseOriginalOptimization = True
                        Return False
                    End If
                    bOptimizationFailed = True
                    MessageBox.Show("OPTIMIZATION FAILED", "OPTIMIZATION FAILURE", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    TrickOptimizer.RetryOptimization = False
                    Return False
                End If
            End If

            ' The length is rounded through a four-decimal string before storing, so 288.123456 is
            ' kept as 288.1235.
            OrigStockSizes.Add(CSng((NullCheckSingle(rstDIMENSION(Counter)("length"))).ToString("##.####")))
            i += 1
            ' Once a stock row is accepted, TrickFactor is set to Saw_Spacing, so that value is
            ' what gets subtracted from this bar and from every later bar and drop.
            TrickOptimizer.TrickFactor = YASKAWA.Saw_Spacing
            ' Each stock entry adds four fields: usable length, quantity, 99, kerf.
            ' AFFORDABLE_NUMBER is never assigned here, so it stays 0. For example, length 288,
            ' deduction 7, spacing 0.125, quantity 10 and kerf 0.1875 give "280.875\10\99\.1875\".
            READY_WINDOW = READY_WINDOW & Format((NullCheckSingle(rstDIMENSION(Counter)("length")) - sngStockDeduction) - TrickOptimizer.TrickFactor, "##.####") & "\" & (NullCheckNum(rstDIMENSION(Counter)("QTY"), 0) - AFFORDABLE_NUMBER) & "\" & "99\" & Format(optSAW_KERF, "##.####") & "\"
NextDim: Next
        rstDIMENSION.Dispose()
        rstDIMENSION = Nothing

        Drop_Bars = ""
        CUT_LIST = ""
        TEMPWND = ""
        Sngl = False
        '##############################################################################################################
        ' Being the process of adding in the drops to the cut list so the optimizer doesn't choke.
        '##############################################################################################################
        If FabRun.UseDrops Then
            ' With DepleteDrops set, only drops up to Cannibal_Max_Len are read, and they are
            ' expanded for CHEW_UP_DROPS instead of being offered to the optimizer as stock.
            If FabRun.DepleteDrops Then
                _SQL = "SELECT PARTNAME, FINISH, LENGTH, QTY, PKey FROM DROPS WHERE PARTNAME = '" & FabRun.PartName.Replace("'", "''") & "' AND FINISH = '" & sCurrentOptFinish.Replace("'", "''") & "' AND (CAST(Length AS REAL) <= " & Cannibal_Max_Len & ") ORDER BY Length"
            Else
                _SQL = "SELECT PARTNAME, FINISH, LENGTH, QTY, PKey FROM DROPS WHERE PARTNAME = '" & FabRun.PartName.Replace("'", "''") & "' AND FINISH = '" & sCurrentOptFinish.Replace("'", "''") & "' ORDER BY Length"
            End If
            rstDIMENSIONDetail = GetDataView(_SQL, DataDB, "", True)

            For j = 0 To rstDIMENSIONDetail.Count - 1
                If NullCheckLong(rstDIMENSIONDetail(j)("QTY")) < 1 Then GoTo NextDrops
                If NullCheckSingle(rstDIMENSIONDetail(j)("length")) <= 0 Then GoTo NextDrops
                ' Every drop length goes into OrigStockSizes before the retry length check, so
                ' drops skipped as too short are still recorded.
                OrigStockSizes.Add(NullCheckSingle(rstDIMENSIONDetail(j)("length")))
                If TrickOptimizer.RetryOptimization Then
                    REMAIN = NullCheckSingle(rstDIMENSIONDetail(j)("length")) - sngStockDeduction
                    If REMAIN - TrickOptimizer.TrickFactor < 24 Then
                        GoTo NextDrops
                    End If
                End If

                If FabRun.DepleteDrops Then
                    ' One entry per unit, unrounded. A 60-inch drop with quantity 2, deduction 7
                    ' and factor 0.125 adds "52.875\52.875\".
                    For l = 1 To NullCheckLong(rstDIMENSIONDetail(j)("QTY"))
                        Drop_Bars = Drop_Bars & ((NullCheckSingle(rstDIMENSIONDetail(j)("length")) - sngStockDeduction) - TrickOptimizer.TrickFactor).ToString() & "\"
                    Next
                Else
                    i += 1
                    ' Without DepleteDrops, a drop becomes a normal stock entry in the same
                    ' four-field form and is counted in i.
                    READY_WINDOW = READY_WINDOW & Format((NullCheckSingle(rstDIMENSIONDetail(j)("length")) - sngStockDeduction) - TrickOptimizer.TrickFactor, "##.####") & "\" & (NullCheckSingle(rstDIMENSIONDetail(j)("QTY")) - AFFORDABLE_NUMBER) & "\" & "99\" & Format(optSAW_KERF, "##.####") & "\"

                End If
NextDrops: Next
            rstDIMENSIONDetail.Dispose()
            rstDIMENSIONDetail = Nothing
        End If ' end of drop usage block

        If Not READY_WINDOW = "" Then
            ' The stock section starts with its entry count, so two bars and one drop give the
            ' prefix "3\".
            READY_WINDOW = i.ToString & "\" & READY_WINDOW
        End If

        If Drop_Bars <> "" Then
            ' CUT_LIST gets one length per uncut piece (Qty minus QTY_CUT), sorted by length and
            ' bin, for CHEW_UP_DROPS to fit into Drop_Bars using the part's kerf.
            _SQL = "SELECT * FROM CUTLIST WHERE OrderID = " & FabRun.OrderID.ToString & " AND NAME = '" & FabRun.PartName.Replace("'", "''") & "' AND FINISH = '" & sCurrentOptFinish.Replace("'", "''") & "' AND BATCH = '" & FabRun.Batch.Replace("'", "''") & "' AND Qty - QtyUsed <> 0 AND Qty - QTY_CUT > 0 ORDER BY [length], [bin_info] asc;"
            rstORDER = GetDataView(_SQL, DataDB, "", True)
            CUT_LIST = ""
            For l = 0 To rstORDER.Count - 1
                For i = 1 To CInt(rstORDER(l)("Qty")) - CInt(rstORDER(l)("QTY_CUT"))
                    CUT_LIST = CUT_LIST & (NullCheckSingle(rstORDER(l)("Length"))).ToString & "\"
                Next
            Next
            rstORDER.Dispose()
            rstORDER = Nothing
            TEMPWND = ""
            DROP_CUTS = ""
            DROP_PATTERN = CHEW_UP_DROPS(Drop_Bars, CUT_LIST, DROP_CUTS, optSAW_KERF)
            Sngl = True
            ' The branches below read CUT_LIST and DROP_CUTS as the call leaves them. An empty
            ' pattern discards the drop work and the normal optimization runs. An empty CUT_LIST
            ' means every piece was cut from drops, so only the drop pattern is read. Otherwise
            ' the pieces taken from drops are marked used before optimizing the rest.
            If DROP_PATTERN = "" Then
                Drop_Bars = ""
                CUT_LIST = ""
                DROP_CUTS = ""
            ElseIf CUT_LIST = "" Then
                'Build cutlist for drops
                _SQL = "SELECT Name, Finish, Length, SUM(Qty) AS Quan FROM CUTLIST WHERE OrderID = " & FabRun.OrderID.ToString & " AND NAME = '" & FabRun.PartName.Replace("'", "''") & "' AND FINISH = '" & sCurrentOptFinish.Replace("'", "''") & "' AND BATCH = '" & FabRun.Batch.Replace("'", "''") & "' GROUP BY Name, Finish, Length  ORDER BY [length] Desc"
                No_Unique_Pieces = Determine_Uniques(BREAK_NO_BREAK, FabRun.PartName, sCurrentOptFinish, DDIM)
                rstORDER = GetDataView(_SQL, DataDB, "", True)
                ' Length and Quan are 1-based with a spare last slot. Three grouped rows give
                ' UBound 4 with entries at 1 to 3, and the matching loops run r from 1 to UBound
                ' minus 1.
                ReDim Length(1)
                ReDim Quan(1)
                i = 0
                For l = 0 To rstORDER.Count - 1
                    i += 1
                    ReDim Preserve Length(UBound(Length) + 1)
                    ReDim Preserve Quan(UBound(Quan) + 1)
                    Length(i) = NullCheckSingle(rstORDER(l)("Length"))
                    Quan(i) = NullCheckShort(rstORDER(l)("QUAN"))
                Next
                rstORDER.Dispose()
                rstORDER = Nothing
                ' All pieces are marked used because the drops cover the whole cut list.
                Call ExecuteSQL("UPDATE CutList SET QtyUsed = Qty WHERE OrderID = " & FabRun.OrderID.ToString & " AND NAME = '" & FabRun.PartName.Replace("'", "''") & "' AND FINISH = '" & sCurrentOptFinish.Replace("'", "''") & "' AND BATCH = '" & FabRun.Batch.Replace("'", "''") & "'", DataDB)

                'Re-sort pattern with new pull list
                Speed_Counter = 1
                CUT_LIST = ""
                ' The header line is kept as it is. In each later line, fields 4 up to one less
                ' than the backslash count are replaced by the index of the Length entry that
                ' matches at four decimals. For example, "36.5" becomes "2" when Length(2) is
                ' 36.5. The text after the last line feed is dropped by UBound minus 1.
                aryLengths = Split(DROP_PATTERN, vbLf)
                For l = 0 To UBound(aryLengths) - 1
                    tString = aryLengths(l)
                    If l > 0 Then
                        For i = 4 To TPSUTIL.COUNT_(tString, 92) - 1
                            ArrayItem = TPSUTIL.EXTRACT_(tString, i, "\")
                            For r = 1 To UBound(Length) - 1
                                If Val(ArrayItem).ToString("#.####") = Length(r).ToString("#.####") Then
                                    Call TPSUTIL.INSERT(CStr(r), tString, i, "\")
                                    Exit For
                                End If
                            Next r
                        Next i
                    End If
                    CUT_LIST = CUT_LIST & tString & vbLf
                Next l
                ' The terminator is appended in the same form that the optimizer-result check
                ' looks for.
                DROP_PATTERN = CUT_LIST & "END OF RUN\"

                'Read optimized pattern
                If Not READ_OPTIMIZED_FILE(DROP_PATTERN) Then Return False
                ' A drop-only run that reads successfully jumps straight to the success exit,
                ' skipping the native optimizer.
                GoTo 333
            Else
                _SQL = "SELECT * FROM CUTLIST WHERE (OrderID = " & FabRun.OrderID.ToString & ") AND (NAME = '" & FabRun.PartName.Replace("'", "''") & "') AND (FINISH = '" & sCurrentOptFinish.Replace("'", "''") & "') AND (BATCH = '" & FabRun.Batch.Replace("'", "''") & "') AND (QTY - QTY_CUT > 0) ORDER BY [length] asc, [bin_info] asc;"
                clsORDER = New DataCls(_SQL, DataDB, True, False, False)

                l = 0
                ' Each drop cut is matched to a row that still has QtyUsed below Qty and the same
                ' length at four decimals, and that row's QtyUsed is incremented. The search wraps
                ' around and resumes at the last matched row, so repeated lengths are found
                ' quickly. The While only exits on a match, so every cut must have such a row.
                For i = 1 To TPSUTIL.COUNT_(DROP_CUTS, 92)
                    tString = TPSUTIL.EXTRACT_(DROP_CUTS, i, "\")
                    TestNB = False
                    While (TestNB = False)
                        Dim bQtyOpen As Boolean = NullCheckLong(clsORDER.DT.Rows(l)("QtyUsed")) < NullCheckLong(clsORDER.DT.Rows(l)("Qty"))
                        If bQtyOpen And Val(tString).ToString("#.####") = NullCheckSingle(clsORDER.DT.Rows(l)("Length")).ToString("#.####") Then
                            clsORDER.DT.Rows(l)("QtyUsed") = NullCheckLong(clsORDER.DT.Rows(l)("QtyUsed")) + 1
                            TestNB = True
                        Else
                            l = l + 1
                            If l > clsORDER.DT.Rows.Count - 1 Then l = 0
                        End If
                    End While
                Next i
                ' Writes the incremented QtyUsed values back to CUTLIST.
                clsORDER.UpdateTable()
                clsORDER.Dispose()
                clsORDER = Nothing
            End If
        End If

        'SORT THE ARRAY CONTAINING THE ORDER DIMENSIONS TO BE CUT
        STUPID_STOCK = 0
        Speed_Counter = 0
        PART_NAME1 = FabRun.PartName
        ' Zero unique pieces means nothing is left to cut, which counts as success. More than 249
        ' fails the run after a message.
        No_Unique_Pieces = Determine_Uniques(BREAK_NO_BREAK, PART_NAME1, sCurrentOptFinish, DDIM)

        If No_Unique_Pieces = 0 Then
            GoTo 333
        ElseIf No_Unique_Pieces > 249 Then
            MsgBox("The number of unique sizes for " & PART_NAME1 & " exceeds the max for the optimizer." & vbCrLf & "Please contact the Example Support Team.  This optimization will not stop.")
            GoTo OptimizeFailed
        End If

        COMPLETE_STRING = ".01\1.0\.90\S\5.5\10\288\"

        EM = False
        ' Max_Multiples comes from the Extrusion setting only on the two RhinoStop versions and is
        ' 1 otherwise, including when the setting is 0.
        If RhinoVersion = RV.vRhinoStop_1 Or RhinoVersion = RV.vRhinoStop_2 Then EM = True

        MULTIPLES = False

        If EM = False Then
            Max_Multiples = 1
        Else
            If FabRun.Multiples > 0 Then
                Max_Multiples = FabRun.Multiples
            Else
                Max_Multiples = 1
            End If
        End If

        ' The stock section is prefixed with Max_Multiples. The piece count and a line break
        ' follow, then one "quantity\length\" line per piece, such as "4\36.5\".
        If Not READY_WINDOW = "" Then
            READY_WINDOW = Max_Multiples & "\" & READY_WINDOW
        End If
        READY_WINDOW = READY_WINDOW & No_Unique_Pieces & "\" & vbCrLf

        For l = 1 To No_Unique_Pieces
            ' Speed_Counter accumulates the total piece quantity across all unique lengths.
            Speed_Counter = Speed_Counter + Quan(l) 'keep track of some quantities

            If MULTIPLES = True Then
                Length(l) = sngFIRSTPIECE

                READY_WINDOW = READY_WINDOW & Quan(l) & "\" & sngFIRSTPIECE & "\" & vbCrLf
            Else
                READY_WINDOW = READY_WINDOW & Quan(l) & "\" & Length(l) & "\" & vbCrLf
            End If
        Next l

        COMPLETE_STRING = COMPLETE_STRING & vbCrLf

        ' Leftovers are passed with the same 24 threshold that the retry checks apply to bars.
        Useable_Drop = 24

        Call C_LINEAR_OPTIMIZER(GetAppPath(), 2, Useable_Drop, 0.1, False, COMPLETE_STRING, READY_WINDOW, False)
        ' The optimizer returns an ANSI string pointer, which is copied into a managed string.
        READ_OPTIMIZED_PATTERN = Marshal.PtrToStringAnsi(C_WINOPT_PATTERN())

        ' A result is suspect if it reports OUT OF STOCK or lacks the terminator. With OUT OF
        ' STOCK, the pieces in the pattern are counted, and the result is still accepted when
        ' every count equals Quan.
        If READ_OPTIMIZED_PATTERN.Contains("OUT OF STOCK") OrElse Not READ_OPTIMIZED_PATTERN.Contains("END OF RUN\") Then
            HasDifferentQuantities = True
            If READ_OPTIMIZED_PATTERN.Contains("OUT OF STOCK") Then
                'DETERMINE IF ORIGINAL QUANTITIES = NEW QUANTITIES PRODUCED BY OPTIMIZER....IF SO, TURN OFF HasDifferentQuantities FLAG

                'check if counted and returned pieces match
                ary = Split(READ_OPTIMIZED_PATTERN, vbLf)
                ' Indexed by piece number as it appears in the pattern fields; index 0 is not
                ' compared.
                ReDim iPieceQuantities(Quan.Count)

                For i = 1 To UBound(ary) - 1
                    If ary(i).Trim = "" Then Continue For

                    If ary(i).Contains("OUT") OrElse ary(i).Contains("END") Then Continue For

                    strExtractedLine = TPSUTIL.TEXTRACT(ary(r), 1, "\")
                    aryPieces = Split(ary(i), "\")
                    ARRAY_SIZE = UBound(aryPieces)
                    ' Split fields from index 3 to UBound minus 2 are read as piece numbers, each
                    ' occurrence adding one to that piece's count.
                    For l = 3 To ARRAY_SIZE - 2
                        ExtractedPieceQuan = CShort(Val(aryPieces(l)))
                        iPieceQuantities(ExtractedPieceQuan) = iPieceQuantities(ExtractedPieceQuan) + 1
                    Next

                Next
                'COMPARE RETRIEVED QUANTITIES WITH COUNTED QUANTITIES
                HasDifferentQuantities = False
                For i = 1 To Quan.Count - 1
                    If Quan(i) <> iPieceQuantities(i) Then
                        HasDifferentQuantities = True
                        Exit For
                    End If
                Next
            End If

            If HasDifferentQuantities Then
                ' A mismatch during a retry follows the same rules as the short-bar check. On a
                ' first run it is treated as a stock shortage and the trick values are reset.
                If TrickOptimizer.RetryOptimization Then
                    If TrickOptimizer.DropWillBindOnMiterSaws And Not TrickOptimizer.HasNegativeDrop Then
                        Call ResetTrickOptimizerValues()
                        TrickOptimizer.UseOriginalOptimization = True
                        Return False
                    End If
                    MessageBox.Show("OPTIMIZATION FAILED", "OPTIMIZATION FAILURE", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    bOptimizationFailed = True
                    TrickOptimizer.RetryOptimization = False
                    Return False

                Else
                    MessageBox.Show("There is not enough stock to optimize this run." & vbCrLf & vbCrLf & "Please add some additional stock and/or drops and try again.", "OUT OF STOCK", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    bOptimizationFailed = True
                    Call ResetTrickOptimizerValues()
                    Return False
                End If
            End If
        End If

        If DROP_PATTERN <> "" Then
            ' When drops were cut first, the two header lines are combined. Field 1 becomes the
            ' average of both weighted by field 4: values 10 and 20 with weights 3 and 1 give
            ' 12.5. Fields 2 and 4 are summed.
            ESTIMATED_TIME = (Val(TPSUTIL.EXTRACT_(READ_OPTIMIZED_PATTERN, 1, "\")) * Val(TPSUTIL.EXTRACT_(READ_OPTIMIZED_PATTERN, 4, "\")) + Val(TPSUTIL.EXTRACT_(DROP_PATTERN, 1, "\")) * Val(TPSUTIL.EXTRACT_(DROP_PATTERN, 4, "\"))) / (Val(TPSUTIL.EXTRACT_(READ_OPTIMIZED_PATTERN, 4, "\")) + Val(TPSUTIL.EXTRACT_(DROP_PATTERN, 4, "\")))
            Call TPSUTIL.INSERT(CStr(ESTIMATED_TIME), READ_OPTIMIZED_PATTERN, 1, "\")

            ESTIMATED_TIME = Val(TPSUTIL.EXTRACT_(DROP_PATTERN, 2, "\")) + Val(TPSUTIL.EXTRACT_(READ_OPTIMIZED_PATTERN, 2, "\"))
            Call TPSUTIL.INSERT(CStr(ESTIMATED_TIME), READ_OPTIMIZED_PATTERN, 2, "\")

            ESTIMATED_TIME = Val(TPSUTIL.EXTRACT_(DROP_PATTERN, 4, "\")) + Val(TPSUTIL.EXTRACT_(READ_OPTIMIZED_PATTERN, 4, "\"))
            Call TPSUTIL.INSERT(CStr(ESTIMATED_TIME), READ_OPTIMIZED_PATTERN, 4, "\")

            CUT_LIST = ""
            ' The drop pattern without its header has its lengths turned into piece indices, as in
            ' the drop-only branch, so it matches the optimizer's index-based lines.
            tString = Mid(DROP_PATTERN, (InStr(DROP_PATTERN, vbLf) + 1))
            aryLengths = Split(tString, vbLf)
            For l = 0 To UBound(aryLengths) - 1
                tString = aryLengths(l)
                For i = 4 To TPSUTIL.COUNT_(tString, 92) - 1
                    ArrayItem = TPSUTIL.EXTRACT_(tString, i, "\")
                    For r = 1 To UBound(Length) - 1
                        If Val(ArrayItem).ToString("#.####") = Length(r).ToString("#.####") Then
                            Call TPSUTIL.INSERT(CStr(r), tString, i, "\")
                            Exit For
                        End If
                    Next r
                Next i
                CUT_LIST = CUT_LIST & tString & vbLf
            Next l
            ' The drop lines are placed before the text after the optimizer pattern's last line
            ' feed, so the terminator stays at the end.
            tString = Mid(READ_OPTIMIZED_PATTERN, InStrRev(READ_OPTIMIZED_PATTERN, vbLf) + 1)
            READ_OPTIMIZED_PATTERN = Mid(READ_OPTIMIZED_PATTERN, 1, InStrRev(READ_OPTIMIZED_PATTERN, vbLf))
            READ_OPTIMIZED_PATTERN = READ_OPTIMIZED_PATTERN & CUT_LIST & tString
        End If

        CUT_LIST = ""
        'Read optimized pattern
        If Not READ_OPTIMIZED_FILE(READ_OPTIMIZED_PATTERN) Then Return False

333:
        OPTIMIZE = True
        GoTo CleanUp
OptimizeFailed:
        OPTIMIZE = False
CleanUp:
        ' OrigStockSizes is cleared and released on both the success and failure exits.
        OrigStockSizes.Clear()
        OrigStockSizes = Nothing
        Exit Function
ErrorHandler:
        SafelyDisplayError(Err.Description, "")
        Resume OptimizeFailed
        Resume
    End Function

End Module
