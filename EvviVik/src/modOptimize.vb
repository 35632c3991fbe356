' Builds backslash-separated lists of stock and drop lengths from the DROPBINS table, works out a
' drop length to look up, files offcuts into rack bins in the DROPS table, and reorders the
' winopt.cut cut file. Get_Available_Drops and GET_STOCK_SIZES both send STOCK rows' lengths to
' the shared Stock_LIST and turn other rows into "length\qty\offset\kerf\" groups after a leading
' count. Store_Drop chooses a DROP rack whose size range covers the offcut, finds the first bin
' with room, then raises a quantity or inserts rows and may print a label. PRE_SORT_WINOPT makes
' sure winopt.cut exists, reads it up to its end marker, sorts the body lines and writes them
' back.
Imports System.Data
Imports VB = Microsoft.VisualBasic
Imports EvviVik.YASKAWA

Partial Module modOptimize
    Private USER_LEVEL As Integer = 4
    Public bOptimizationFailed As Boolean = False
    Public sCurrentOptFinish As String
    Dim MULTIPLES As Short ' of parts in rods
    Private Max_Patterns As Short ' of patterns (rods) in use
    Private Speed_Counter As Integer 'SPEED CHECK
    Private iCount As Integer
    ''' <summary>
    ''' Five entries, indexes 0 to 4.
    ''' </summary>
    Dim MaxPatterns(0 To 4) As Short
    Dim Max_Multiples As Short
    Private No_Unique_Pieces As Integer 'TOTAL NUMBER OF UNIQUE PIECES IN CUT LIST
    ''' <summary>
    ''' Length and Quan each hold 501 entries, indexes 0 to 500.
    ''' </summary>
    Dim Length(0 To 500) As Single
    Dim Quan(0 To 500) As Short
    Dim MinDropSize(0 To 2) As Single
    Dim SORTED_DROP_LIST As String
    Dim sPCandFinish As String
    Dim sngTrim As Single
    Dim sngStockDeduction As Single
    Dim optSAW_KERF As Single
    Dim PART_NAME1 As String
    Dim Useable_Drop As Double
    Private hdrREMOTE As RemoteHeader
    Public SelectedOptData As String
    Dim OrigStockSizes As List(Of Single)

    ''' <summary>
    ''' Returns a count, then one stock group, then the drop groups. Index is ByRef and is reset to
    ''' 0, so the caller's variable comes back as 0.
    ''' </summary>
    Public Function Get_Available_Drops(ByRef PART_NAMES As String, ByRef PART_FINISH As String, ByRef Index As Short, Optional ByRef intSTOCK_FLAG As Short = 0) As String
        Dim Drop As String
        Dim Drop_Range As String
        Dim DROP_QTY As Integer
        Dim DROP_LENGTH As Single
        Dim dv As DataView
        Dim theDropCmd As String
        Dim bStock As Boolean
        Dim total As Double
        Index = 0
        Dim ROFFSET As Single
        ' bStock is True only when the caller passes 100.
        bStock = intSTOCK_FLAG = 100
        ' Single quotes are doubled so a name or finish with an apostrophe stays inside the SQL
        ' literal.
        theDropCmd = "select * from DROPBINS WHERE NAME='" & VB.Replace(PART_NAMES, "'", "''") & "' AND FINISH='" & VB.Replace(PART_FINISH, "'", "''") & "' AND QTY > 0 " & " AND LENGTH > 0"
        dv = modAlnoviaUtils.GetDataView(theDropCmd, modAlnoviaUtils.DataDB, "", True)
        ' Sorting by BIN_NAME sets the order in which the drop groups are appended.
        dv.Sort = "BIN_NAME"

        total = 0
        Stock_LIST = ""
        Drop_Range = ""
        For i = 0 To dv.Count - 1
            DROP_LENGTH = modAlnoviaUtils.NullCheckSingle(dv(i)("LENGTH"))
            DROP_QTY = modAlnoviaUtils.NullCheckLong(dv(i)("qty"))
            Drop = modAlnoviaUtils.NullCheckStr(dv(i)("BIN_NAME"))
            ' STOCK rows only add "length," to Stock_LIST, so the list ends with a trailing comma.
            ' They add no group to Drop_Range.
            If Drop = "STOCK" Then
                Stock_LIST = Stock_LIST & DROP_LENGTH & ","
            Else
                ' Each group is length\qty\ROFFSET\kerf-plus-offset\. For example, 120.5 with qty
                ' 3 and Saw_Kerf + Offset(0) = 0.125 gives "120.5\3\0\.125\", because "##.###"
                ' drops the leading zero.
                Drop_Range = Drop_Range & VB.Format(DROP_LENGTH, "##.###") & "\" & VB.Format(DROP_QTY, "#0") & "\" & ROFFSET & "\" & VB.Format(Saw_Kerf + Offset(Index), "##.###") & "\"
                total = total + DROP_LENGTH
                Get_Available_Drops = Str(i + 1) & "\" & Drop_Range
            End If
        Next i
        ' With no rows, a single full-stock group is returned: Stock_Size(0) - STrim, qty 999 and
        ' 99 in the third field, with count "1".
        If dv.Count = 0 Then
            Drop_Range = VB.Format(Stock_Size(Index) - STrim, "##.###") & "\" & VB.Format(999, "#0") & "\" & 99 & "\" & VB.Format(Saw_Kerf + Offset(Index), "##.###") & "\"
            Get_Available_Drops = "1" & "\" & Drop_Range
        Else
            ' The count is dv.Count, which also counts STOCK rows. Str adds a leading space for
            ' positive values, so 3 becomes " 3". The stock group comes before the drop groups.
            Get_Available_Drops = Str(dv.Count) & "\" & VB.Format(Stock_Size(Index) - STrim, "##.###") & "\" & VB.Format(999, "#0") & "\" & 99 & "\" & VB.Format(Saw_Kerf + Offset(Index), "##.###") & "\" & Drop_Range
        End If
        Return Get_Available_Drops
    End Function


    ''' <summary>
    ''' Index is ByVal, so setting it to 0 only affects Offset(Index) inside this function.
    ''' </summary>
    Public Function GET_STOCK_SIZES(ByRef PART_NAMES As String, ByRef PART_FINISH As String, ByVal Index As Short) As String

        Dim Drop As String
        Dim Drop_Range As String
        Dim DROP_QTY As Integer
        Dim DROP_LENGTH As Single
        Dim dv As DataView
        Dim theDropCmd As String
        Dim bStock As Boolean
        Dim total As Double
        Dim Drop_LENGTHArray(0 To 100) As String
        Dim STOCK_ROFFSET As Single

        bStock = True
        Index = 0
        STOCK_ROFFSET = 0

        Stock_LIST = ""
        Drop_Range = ""
        theDropCmd = "select * from DROPBINS WHERE PART_NAME='" & VB.Replace(PART_NAMES, "'", "''") & "' AND FINISH='" & VB.Replace(PART_FINISH, "'", "''") & "' AND QTY>0'' AND LENGTH>0'' AND BIN_NAME=STOCK'"

        dv = modAlnoviaUtils.GetDataView(theDropCmd, modAlnoviaUtils.DataDB, "", True)
        dv.Sort = "BIN_NAME"
        Dim iStockSize As Single
        ' 99 is written as the third field of every drop group built here.
        iStockSize = 99

        For i = 0 To dv.Count - 1

            DROP_LENGTH = modAlnoviaUtils.NullCheckSingle(dv(i)("LENGTH"))
            DROP_QTY = modAlnoviaUtils.NullCheckLong(dv(i)("qty"))
            Drop = modAlnoviaUtils.NullCheckStr(dv(i)("BIN_NAME"))
            If Drop = "STOCK" Then
                Stock_LIST = Stock_LIST & DROP_LENGTH & ","
            Else
                Drop_Range = Drop_Range & VB.Format(DROP_LENGTH, "##.###") & "\" & VB.Format(DROP_QTY, "#0") & "\" & iStockSize & "\" & VB.Format(Saw_Kerf + Offset(Index), "##.###") & "\"
                total = total + DROP_LENGTH
                GET_STOCK_SIZES = Str(i + 1) & "\" & Drop_Range
            End If
        Next i
        ' If no non-STOCK row was read, the result was never assigned and Nothing is returned.
        Return GET_STOCK_SIZES

    End Function


    ''' <summary>
    ''' Drop is ByRef and is rewritten here, so the adjusted length reaches the caller through it as
    ''' well as through the returned text.
    ''' </summary>
    Public Function Find_Drop_Location(ByRef Drop As String, Index As Short, Drop_QTY As Short, PART_FINISH As String) As String

        Dim STOCK_FOUND As Boolean = False
        Dim Stock_OK As Short
        Dim theDropCmd As String
        Dim ROFFSET As Single = 0
        Dim DROP_LENGTH As Single
        Dim OFFCUT_LENGTH As Single
        Dim STOCK_DONE As Boolean = 0
        Dim STOCK_ROFFSET As Single

        ' With a pusher, the offset adds MinDim(YASKAWA.mPusher) plus kerf and Offset(Index) to
        ' every length computed below.
        If Pusher Then

            ROFFSET = MinDim(YASKAWA.mPusher) + Saw_Kerf + Offset(Index)

        End If


SEARCH_FOR_DROP:

        Stock_OK = 0
        ' STOCK_ROFFSET is the drop plus offset plus one trim. For example, a Drop of "100" with
        ' ROFFSET 0 and STrim 0.5 gives 100.5.
        STOCK_ROFFSET = Val(Drop) + ROFFSET + STrim

        ' With no pusher and a kerf over 0.5, the trim is added a second time and the sum rounded
        ' to one decimal: 100 + 0 + 0.5 + 0.5 = 101.0. Otherwise it is Val(Drop) + ROFFSET.
        If Pusher = 0 And Saw_Kerf > 0.5 Then
            DROP_LENGTH = Math.Round((STOCK_ROFFSET + STrim), 1)

        Else

            DROP_LENGTH = Math.Round(Val(Drop) + ROFFSET, 1)
        End If
SEARCH_FOR_STOCK:

        ' On the first pass the function result is still empty, so InStr returns 0 and the stock
        ' length is used only when Pusher = 1.
        If InStr(1, Find_Drop_Location, "STOCK") <> 0 Or Pusher = 1 Then
            theDropCmd = "Length =" & STOCK_ROFFSET & " AND NAME = '" & Part_Name(Index) & "' AND FINISH = '" & PART_FINISH & "'"
        Else
            theDropCmd = "Length =" & DROP_LENGTH & " AND NAME = '" & Part_Name(Index) & "' AND FINISH = '" & PART_FINISH & "'"
        End If

        ' Without a pusher, and unless the result mentions STOCK, one trim is taken off Drop:
        ' "100" with STrim 0.5 becomes "99.5".
        If InStr(1, Find_Drop_Location, "STOCK") = 0 And Pusher = 0 Then Drop = (CSng(Val(Drop)) - STrim).ToString

        Stock_OK = 1

        If Stock_OK = 0 Then

SEARCH_FOR_OFFCUT:

            If STOCK_FOUND = False And OFFCUT_LENGTH > 150.0! Then
                OFFCUT_LENGTH = Math.Round(Val(Drop) + Saw_Kerf + ROFFSET + STrim, 1)
                STOCK_FOUND = True
                GoTo SEARCH_FOR_STOCK
            End If

            If OFFCUT_LENGTH = Stock_Size(Index) Then
                Find_Drop_Location = "STOCK"
            Else
                Find_Drop_Location = "UNKNOWN"

            End If
            Stock_OK = 1
        End If


        ' An UNKNOWN result causes one retry: Drop is lowered by 2 * STrim * UNITS and the search
        ' restarts. STOCK_DONE stops a second retry.
        If Find_Drop_Location = "UNKNOWN" And STOCK_DONE = False Then
            STOCK_DONE = True

            Drop = Val(Drop) - 2 * STrim * UNITS
            GoTo SEARCH_FOR_DROP
        End If

        ' When an offcut match was set up and the result is neither STOCK nor UNKNOWN, one kerf
        ' (times UNITS) is added back to Drop.
        If Not Find_Drop_Location = "STOCK" And Not Find_Drop_Location = "UNKNOWN" And STOCK_FOUND = True Then

            Drop = Val(Drop) + Saw_Kerf * UNITS
        End If
        Return Find_Drop_Location
    End Function

    ''' <summary>
    ''' Finds a rack and bin for a cutoff of CUTOFF_SIZE and records it in DROPS. An empty Quan or
    ''' the lack of a suitable rack leaves the database unchanged.
    ''' </summary>
    Public Function Store_Drop(ByVal CUTOFF_SIZE As String, ByRef Quan As String, ByVal PartName As String, ByVal Finish As String, ByRef Index As Short, Optional ByRef Drop_Check As Short = 0) As Boolean
        On Error GoTo Err_
        Dim strNextBinNumber As String = ""
        Dim vItemId(1) As Object
        Dim i As Integer
        Dim acceptedRacks As New List(Of Integer)
        Store_Drop = False
        If Quan = "" Then
            Exit Function
        End If
        Dim strSQL As String
        ' Only DROP racks whose MINSIZE to MAXSIZE range covers the cutoff qualify. For example,
        ' 36.5 fits a rack with range 24 to 48.
        strSQL = "SELECT * FROM RackNames WHERE (MINSIZE <= " & Val(CUTOFF_SIZE) & ") AND (MAXSIZE >= " & Val(CUTOFF_SIZE) & ") AND (RACKTYPE = 'DROP')"
        Dim dvRacks As DataView
        dvRacks = modAlnoviaUtils.GetDataView(strSQL, modAlnoviaUtils.DataDB, "", True)
        ' Sorting on RackID is what lets dvRacks.Find(rackFound) below locate a rack by its ID.
        dvRacks.Sort = "RackID"
        Dim racks As String = ""
        Dim rack As Integer
        ' Builds a comma list such as "3, 5, 9" for the IN clause.
        If dvRacks.Count > 0 Then
            rack = modAlnoviaUtils.NullCheckLong(dvRacks(0)("RackID"))
            racks = rack.ToString
        End If
        For i = 1 To dvRacks.Count - 1
            rack = modAlnoviaUtils.NullCheckLong(dvRacks(i)("RackID"))
            racks += ", " & rack.ToString
        Next

        Dim rackFound As Integer
        Dim bin As Integer
        ' With no matching rack the result is SCRAP with bin 0, and the function exits at the
        ' check after GotAspot.
        If racks = "" Then
            rackFound = 0
            bin = 0
            strNextBinNumber = "SCRAP"
            GoTo GotAspot
        End If

        racks = " RackID IN (" & racks & ")"
        Dim dvDrops As DataView
        ' The quantity is summed over every part in each rack and bin, so capacity counts all
        ' drops stored there.
        dvDrops = modAlnoviaUtils.GetDataView("SELECT RACKID, BINNO, SUM(QTY) AS TotalQty " &
                                          "FROM DROPS WHERE " & racks &
                                          " GROUP BY RACKID, BINNO", modAlnoviaUtils.DataDB, "", True)
        ' The two-column sort matches vItemId (rack, bin) for FindRows.
        dvDrops.Sort = "RackID, BINNO"

        ' look for best fit rowbin
        Dim parts() As String = {PartName, PartName, "ALL", "ALL"}
        ' The passes try the exact part and finish first, then the part with any finish, then any
        ' part with the finish, then ALL/ALL. The first bin with room ends the search.
        Dim fins() As String = {Finish, "ALL", Finish, "ALL"}
        Dim dvParts, dvFins As DataView
        Dim partrow As DataRowView()
        Dim j, numBins, numParts As Integer
        For i = 0 To parts.Count - 1
            dvParts = modAlnoviaUtils.GetDataView("SELECT * FROM AcceptRackItems WHERE " & racks &
                                    " AND (ACCEPTCATEGORY = 'PARTS') AND (ACCEPTITEM = '" & VB.Replace(parts(i), "'", "''") &
                                    "')", modAlnoviaUtils.DataDB, "", True)
            dvFins = modAlnoviaUtils.GetDataView("SELECT * FROM AcceptRackItems WHERE " & racks &
                                    " AND (ACCEPTCATEGORY = 'FINISH') AND (ACCEPTITEM = '" & VB.Replace(fins(i), "'", "''") &
                                    "')", modAlnoviaUtils.DataDB, "", True)
            For j = 0 To dvParts.Count - 1
                For k = 0 To dvFins.Count - 1
                    ' A rack qualifies in a pass only if it accepts both that pass's part entry
                    ' and its finish entry.
                    If modAlnoviaUtils.NullCheckLong(dvParts(j)("RackID")) = modAlnoviaUtils.NullCheckLong(dvFins(k)("RackID")) Then
                        rackFound = modAlnoviaUtils.NullCheckLong(dvParts(j)("RackID"))
                        ' Find returns the row position in dvRacks, or -1 if the rack is not in
                        ' the size-filtered list.
                        rack = dvRacks.Find(rackFound)
                        If rack > -1 Then
                            numBins = modAlnoviaUtils.NullCheckLong(dvRacks(rack)("NOBINS"))
                            numParts = modAlnoviaUtils.NullCheckLong(dvRacks(rack)("PARTSPERBIN"))
                            ' Bins are numbered 1 to NOBINS. Each is checked against PARTSPERBIN
                            ' as its capacity.
                            For l = 1 To numBins
                                vItemId(0) = rackFound : vItemId(1) = l
                                partrow = dvDrops.FindRows(vItemId)
                                If partrow.Count > 0 Then
                                    For m = 0 To partrow.Count - 1
                                        ' Because DROPS was grouped by rack and bin, at most one
                                        ' summed row is found. The bin is taken while its total is
                                        ' below PARTSPERBIN.
                                        If modAlnoviaUtils.NullCheckLong(partrow(m)("TotalQty")) < numParts Then
                                            bin = l
                                            strNextBinNumber = modAlnoviaUtils.NullCheckStr(dvRacks(rack)("RACKNAME"))
                                            dvParts.Dispose()
                                            dvParts = Nothing
                                            dvFins.Dispose()
                                            dvFins = Nothing
                                            GoTo GotAspot
                                        End If
                                    Next
                                Else
                                    ' A bin with no DROPS rows is empty and is taken at once.
                                    bin = l
                                    strNextBinNumber = modAlnoviaUtils.NullCheckStr(dvRacks(rack)("RACKNAME"))
                                    dvParts.Dispose()
                                    dvParts = Nothing
                                    dvFins.Dispose()
                                    dvFins = Nothing
                                    GoTo GotAspot
                                End If
                            Next
                        End If
                    End If
                Next
            Next
            dvParts.Dispose()
            dvParts = Nothing
            dvFins.Dispose()
            dvFins = Nothing
        Next
' GotAspot is reached by a jump on success or on SCRAP. If every pass fails, it is reached by
' falling through with bin still 0.
GotAspot:
        If dvRacks IsNot Nothing Then
            dvRacks.Dispose()
            dvRacks = Nothing
        End If
        If dvDrops IsNot Nothing Then
            dvDrops.Dispose()
            dvDrops = Nothing
        End If

        If bin = 0 OrElse strNextBinNumber = "SCRAP" Then Exit Function
        ' Looks for an existing row of the same part, finish and length in the chosen bin. Length
        ' is compared against the text of the single value.
        strSQL = "SELECT * FROM DROPS WHERE (PARTNAME = '" & VB.Replace(PartName, "'", "''") &
            "') AND (FINISH = '" & VB.Replace(Finish, "'", "''") &
            "') AND (Length = '" & CSng(Val(CUTOFF_SIZE)).ToString &
            "') AND (RackID = " & rackFound.ToString & ") AND (BINNO = " & bin.ToString & ")"

        Dim mdRec As DataCls
        mdRec = New DataCls(strSQL, modAlnoviaUtils.DataDB, True, True, False)
        Dim recdata As DataRow

        If mdRec.DT.Rows.Count > 0 Then
            recdata = mdRec.DT.Rows(0)
            ' An existing row goes up by exactly 1, whatever Quan holds.
            mdRec.DT.Rows(0).Item("QTY") = (modAlnoviaUtils.NullCheckLong(mdRec.DT.Rows(0).Item("QTY")) + 1).ToString
            mdRec.UpdateTable()
        Else
            recdata = mdRec.DT.NewRow
            recdata.Item("RACKNAME") = strNextBinNumber
            recdata.Item("BINNO") = bin
            recdata.Item("PARTNAME") = PartName
            recdata.Item("FINISH") = Finish
            ' A new row takes Val(Quan) as its quantity.
            recdata.Item("QTY") = Val(Quan)
            recdata.Item("LENGTH") = CSng(Val(CUTOFF_SIZE))
            recdata.Item("RACKID") = rackFound
            mdRec.AddRow(recdata)

            ' MatchPart, MatchFinish and MatchMultiplier are pipe lists read by the same index.
            ' Each matched part gets its own row with Quan times its multiplier, and a multiplier
            ' of 0 is treated as 1: Quan "2" with multiplier "3" stores 6. These rows set no
            ' BINNO.
            If FabRun.MatchPart <> "" Then
                Dim parms() As String = FabRun.MatchPart.Split("|"c)
                Dim matchFins() As String = FabRun.MatchFinish.Split("|"c)
                Dim mults() As String = FabRun.MatchMultiplier.Split("|"c)
                For i = 0 To parms.Count - 1
                    recdata = mdRec.DT.NewRow
                    recdata.Item("RACKNAME") = strNextBinNumber
                    recdata.Item("PARTNAME") = parms(i)
                    recdata.Item("FINISH") = matchFins(i)
                    If mults(i) = 0 Then mults(i) = 1
                    recdata.Item("QTY") = Val(Quan) * mults(i)
                    recdata.Item("LENGTH") = CSng(Val(CUTOFF_SIZE))
                    recdata.Item("RACKID") = rackFound
                    mdRec.AddRow(recdata)
                Next
            End If
        End If
        mdRec.Dispose()
        mdRec = Nothing
        ' A label is printed only when Print_Tags is set, after the record has been written.
        If Print_Tags Then
            PrintDropLabel(PartName, Finish, Val(CUTOFF_SIZE), strNextBinNumber, bin)
        End If
        Exit Function
Err_:
        ' Any runtime error shows its description and leaves the function.
        modAlnoviaUtils.SafelyDisplayError(Err.Description, "")
        Exit Function
        Resume
    End Function

#Region "Rhino Files"
    Private Sub PRE_SORT_WINOPT()

        Dim fn As Integer
        Dim k As Integer
        Dim TEMP As String
        Dim LastCount As Integer
        Dim WinOptFileData(5000) As String

        ' Dir$ returns "" while winopt.cut is missing, so canopt.cut is copied and the loop waits
        ' 0.1 with DoEvents until the file appears.
        Do While Dir$(My.Application.Info.DirectoryPath & "\winopt.cut", FileAttribute.Normal) = ""
            FileCopy(My.Application.Info.DirectoryPath & "\canopt.cut", My.Application.Info.DirectoryPath & "\WinOPT.cut")
            Wait(0.1)
            System.Windows.Forms.Application.DoEvents()
            'Get data from output file
        Loop
PROCESS_FILE:
        LastCount = 0
        ' FileClose with no arguments closes every file opened through FileOpen, so the file
        ' number reused below is free.
        FileClose()

        fn = FreeFile()

        FileOpen(fn, My.Application.Info.DirectoryPath & "\winopt.cut", OpenMode.Input)
        WinOptFileData(LastCount) = LineInput(fn)
        ' The first line is read as a number. When it is 0, the routine returns without rewriting
        ' the file.
        k = NullCheckLong(WinOptFileData(LastCount))
        If k = 0 Then Exit Sub

        ' Reading stops at the first line containing END OF RUN or OUT OF STOCK. That line sits at
        ' LastCount and is kept.
        Do
            LastCount = LastCount + 1
            WinOptFileData(LastCount) = LineInput(fn)
        Loop Until InStr(1, WinOptFileData(LastCount), "END OF RUN") Or InStr(1, WinOptFileData(LastCount), "OUT OF STOCK")

        Dim ff() As Integer = {fn}
        FileClose(ff)
        'BUBBLE SORT
        If Not Drops_First Then

            ' Only indexes 1 to LastCount-1 are sorted. Without Drops_First, lines are put into
            ' descending order by the value of field 2, then by field 1, so the field 1 order
            ' applies last. Each swap sets i back to 2 to rescan.
            For j = 1 To 2
                For i = 2 To LastCount - 1
                    If Val(TEXTRACT(WinOptFileData(i), 2, "\")) > Val(TEXTRACT(WinOptFileData(i - 1), 2, "\")) Then
                        TEMP = WinOptFileData(i)
                        WinOptFileData(i) = WinOptFileData(i - 1)
                        WinOptFileData(i - 1) = TEMP
                        i = 2
                    End If
                Next i
            Next j


            For j = 1 To 2
                For i = 2 To LastCount - 1
                    If Val(TEXTRACT(WinOptFileData(i), 1, "\")) > Val(TEXTRACT(WinOptFileData(i - 1), 1, "\")) Then
                        TEMP = WinOptFileData(i)
                        WinOptFileData(i) = WinOptFileData(i - 1)
                        WinOptFileData(i - 1) = TEMP
                        i = 2
                    End If
                Next i
            Next j
        Else

            ' With Drops_First set, the same two passes put lines into ascending order instead.
            For j = 1 To 2
                For i = 2 To LastCount - 1
                    If Val(TEXTRACT(WinOptFileData(i), 2, "\")) < Val(TEXTRACT(WinOptFileData(i - 1), 2, "\")) Then
                        TEMP = WinOptFileData(i)
                        WinOptFileData(i) = WinOptFileData(i - 1)
                        WinOptFileData(i - 1) = TEMP
                        i = 2
                    End If
                Next i
            Next j


            For j = 1 To 2
                For i = 2 To LastCount - 1
                    If Val(TEXTRACT(WinOptFileData(i), 1, "\")) < Val(TEXTRACT(WinOptFileData(i - 1), 1, "\")) Then
                        TEMP = WinOptFileData(i)
                        WinOptFileData(i) = WinOptFileData(i - 1)
                        WinOptFileData(i - 1) = TEMP
                        i = 2
                    End If
                Next i
            Next j
        End If

        fn = FreeFile()
        FileOpen(fn, My.Application.Info.DirectoryPath & "\winopt.cut", OpenMode.Output)

        ' Writes the count line, the reordered body and the end marker. Anything after the marker
        ' is not written back.
        For i = 0 To LastCount
            PrintLine(fn, WinOptFileData(i))
        Next i

        Dim f() As Integer = {fn}
        FileClose(f)

        System.Windows.Forms.Application.DoEvents()
        Exit Sub

    End Sub
#End Region
End Module
