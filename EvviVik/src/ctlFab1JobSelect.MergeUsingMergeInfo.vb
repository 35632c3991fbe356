' Imports a delimited cut-list file chosen by the user into new ORDERS, CUTLIST and FabData rows,
' and also lets the user rename an order in the grid. The file extension picks a MergeInfo row
' that gives the delimiter and a 1-based column number per field; without one, a fixed comma
' layout is used. A single order is created for the first usable record, and every later record
' becomes a CUTLIST row under that order's PKey. When a record's remarks field splits on "^" into
' 16 or more parts, it also yields part geometry, miter angles and a set of FabData rows that
' point at the saved CUTLIST row. A circle smaller than its tool aborts the merge and deletes
' everything written for the order.
Imports C1.Win.C1FlexGrid

Partial Public Class ctlFab1JobSelect
    Inherits BaseUC

#Region "-- MERGE CONTROLS AND FUNCTIONS --"

    ''' <summary>
    ''' Gives the grid keyboard focus as soon as the pointer enters it, without the user having to
    ''' click first.
    ''' </summary>
    Private Sub fg1_MouseEnter(sender As Object, e As EventArgs) Handles fg1.MouseEnter
        fg1.Focus()
    End Sub

    ''' <summary>
    ''' Renames the order on the selected grid row in ORDERS and copies the new name into the
    ''' matching CUTLIST and ScanList rows, keyed by the row's PKey.
    ''' </summary>
    Private Sub btnRename_Click(sender As Object, e As EventArgs) Handles btnRename.Click
        On Error GoTo PROC_ERR

        Dim str As String
        ' An empty reply, which InputBox also returns on Cancel, leaves everything unchanged.
        str = InputBox("NEW ORDER NAME", "CHANGE ORDER NAME", fg1.Item(fg1.Selection.r1, "NAME"))
        If str = "" Then Exit Sub
        ' Single quotes are doubled so a name such as O'Brien stays inside the SQL string literal.
        ExecuteSQL("UPDATE ORDERS SET Name = '" & str.Replace("'", "''") & "' WHERE PKey = " & NullCheckLong(fg1.Item(fg1.Selection.r1, "PKey")).ToString, DataDB)
        ExecuteSQL("UPDATE CUTLIST SET OrderName = '" & str.Replace("'", "''") & "' WHERE OrderID = " & NullCheckLong(fg1.Item(fg1.Selection.r1, "PKey")).ToString, DataDB)
        ExecuteSQL("UPDATE ScanList SET [Order] = '" & str.Replace("'", "''") & "' WHERE OrderID = " & NullCheckLong(fg1.Item(fg1.Selection.r1, "PKey")).ToString, DataDB)
        ' The database rows are chosen by Selection.r1, but the grid cell updated here is the one
        ' at fg1.Row.
        fg1.Item(fg1.Row, "Name") = str

        Exit Sub
PROC_ERR:
        ' Any failure in the three updates lands here; updates that already ran are not rolled
        ' back.
        SafelyDisplayError(Err.Description, "")

        Exit Sub
        Resume
    End Sub

    ''' <summary>
    ''' Runs the whole import in one pass: pick the file, resolve the column layout, then read each
    ''' record into the order, cut-list and fab tables. It returns True when the loop finishes or
    ''' the circle check aborts, and False when an error reaches PROC_ERR.
    ''' </summary>
    Private Function MergeUsingMergeInfo()
        ' Holds the PKey of the order created for this merge; it stays 0 until that row is saved,
        ' and also when the dialog is cancelled.
        Dim ID As Long
        On Error GoTo PROC_ERR
        Dim ofd As New OpenFileDialog

        Dim SQLstr As String = ""

        ' The file dialog opens in the folder held by NetAddress.
        ofd.InitialDirectory = NetAddress
        If ofd.ShowDialog = DialogResult.OK Then
            frmMain.Cursor = Cursors.WaitCursor
            ' Lets the wait cursor paint before the file is read and the long import loop starts.
            My.Application.DoEvents()
            ' The whole file is read at once with the system default ANSI encoding.
            Dim Data As String = My.Computer.FileSystem.ReadAllText(ofd.FileName, System.Text.Encoding.Default)
            ' The last four characters of the path, e.g. ".csv" for "C:\jobs\A12.csv", are the key
            ' for the MergeInfo lookup.
            Dim Ext As String = ofd.FileName.Substring(ofd.FileName.Length - 4, 4)
            Dim aryRecordData() As String
            Dim aryTemp() As String
            Dim aryTemp1() As String
            Dim aryActionData() As String
            Dim n As Integer
            Dim Length As Single
            Dim Bin As String
            Dim OrderName As String
            Dim i As Integer
            Dim ExtDepth As Single
            Dim i2 As Integer
            Dim ExtHeight As Single
            Dim aryFabRecords() As String
            Dim PartDepth As Single
            Dim PartHeight As Single
            Dim LeadAngle As Single
            Dim TrailAngle As Single
            Dim aryData() As String
            Dim CutListID As Long
            Dim CutLength As Single
            Dim VCarve As Single
            Dim CutListRow As DataRow
            Dim FabDataRow As DataRow
            Dim OrderRow As DataRow
            Dim OrderTable As DataCls
            Dim CutListTable As DataCls
            Dim FabDataTable As DataCls
            Dim dvExt As DataView
            Dim dvMergeInfo As DataView
            Dim i1 As Integer
            Dim dvOrders As DataView
            Dim STR1 As String
            Dim iMaxStickID As Integer
            Dim SortColOrder As Integer
            Dim SortColName As Integer
            Dim SortColFinish As Integer
            Dim SortColQty As Integer
            Dim SortColLength As Integer
            Dim SortColBin As Integer
            Dim SortColRemarks As Integer
            Dim SortColBatch As Integer
            Dim SortColMachine As Integer
            Dim SortColBarcode As Integer
            Dim SortColStickID As Integer
            Dim SortColFrameSet As Integer
            Dim SortColFrameName As Integer
            Dim SortColPanel As Integer
            Dim SortColRow As Integer
            Dim SortColFunction As Integer
            Dim FileTitle As String
            Dim iSlash As Integer

            ' Sequential stick IDs start at 0 and are used only when the layout has no stick-ID
            ' column.
            iMaxStickID = 0
            STR1 = ""
            ' Each SortCol value is a 0-based field index into a record, and -1 means the file has
            ' no such field.
            SortColOrder = -1
            SortColName = -1
            SortColFinish = -1
            SortColQty = -1
            SortColLength = -1
            SortColBin = -1
            SortColRemarks = -1
            SortColBatch = -1
            SortColMachine = -1
            SortColBarcode = -1
            SortColStickID = -1
            SortColFrameSet = -1
            SortColFrameName = -1
            SortColPanel = -1
            SortColRow = -1
            SortColFunction = -1
            ' Removes the directory and the four-character extension, so "C:\jobs\A12.csv" yields
            ' "A12", the default order name.
            FileTitle = ofd.FileName
            iSlash = InStrRev(FileTitle, "\")
            FileTitle = Mid(FileTitle, iSlash + 1)
            FileTitle = Mid(FileTitle, 1, Len(FileTitle) - 4)
            OrderName = FileTitle
            ' The three PKey = -1 queries open empty tables that serve only as insert buffers for
            ' the new rows.
            OrderTable = New DataCls("SELECT * FROM ORDERS WHERE PKey = -1", DataDB, True, True, False)
            ' ID and CutListID are read from the row's PKey right after UpdateTable. This handler
            ' must be attached before any row is added.
            AddHandler OrderTable.DA.RowUpdated, AddressOf OnRowUpdated_PKey
            ' The NAME sort exists so DefaultView.Find can look up order names.
            OrderTable.DT.DefaultView.Sort = "NAME"
            CutListTable = New DataCls("SELECT * FROM CUTLIST WHERE PKey = -1", DataDB, True, True, False)
            AddHandler CutListTable.DA.RowUpdated, AddressOf OnRowUpdated_PKey
            FabDataTable = New DataCls("SELECT * FROM FabData WHERE PKey = -1", DataDB, True, True, False)
            AddHandler FabDataTable.DA.RowUpdated, AddressOf OnRowUpdated_PKey
            ' The extrusion catalogue is sorted by PART_NAME so Find(Name) can fetch a profile's
            ' stored depth and height.
            dvExt = GetDataView("SELECT * FROM EXTRUSION", DataDB, "", True)
            dvExt.Sort = "PART_NAME"
            dvMergeInfo = GetDataView("SELECT * FROM MergeInfo WHERE FileExtension = '" & Ext.Replace("'", "''") & "'", DataDB, "", True)
            If dvMergeInfo.Count > 0 Then
                ' MergeInfo stores 1-based column numbers, so a stored 3 becomes index 2, and a
                ' null or 0 becomes -1, meaning the field is absent.
                SortColOrder = NullCheckNum(dvMergeInfo(0).Item("F_Order"), 0) - 1
                SortColName = NullCheckNum(dvMergeInfo(0).Item("F_Name"), 0) - 1
                SortColFinish = NullCheckNum(dvMergeInfo(0).Item("F_Finish"), 0) - 1
                SortColQty = NullCheckNum(dvMergeInfo(0).Item("F_Quantity"), 0) - 1
                SortColLength = NullCheckNum(dvMergeInfo(0).Item("F_Length"), 0) - 1
                SortColBin = NullCheckNum(dvMergeInfo(0).Item("F_Bin"), 0) - 1
                SortColRemarks = NullCheckNum(dvMergeInfo(0).Item("F_Remarks"), 0) - 1
                SortColBatch = NullCheckNum(dvMergeInfo(0).Item("F_Batch"), 0) - 1
                SortColMachine = NullCheckNum(dvMergeInfo(0).Item("F_Machine"), 0) - 1
                SortColBarcode = NullCheckNum(dvMergeInfo(0).Item("F_Barcode"), 0) - 1
                SortColStickID = NullCheckNum(dvMergeInfo(0).Item("F_StickID"), 0) - 1
                SortColFrameSet = NullCheckNum(dvMergeInfo(0).Item("F_FrameSet"), 0) - 1
                SortColFrameName = NullCheckNum(dvMergeInfo(0).Item("F_FrameName"), 0) - 1
                SortColPanel = NullCheckNum(dvMergeInfo(0).Item("F_Panel"), 0) - 1
                SortColRow = NullCheckNum(dvMergeInfo(0).Item("F_Row"), 0) - 1
                SortColFunction = NullCheckNum(dvMergeInfo(0).Item("F_Function"), 0) - 1
            Else
                ' Fallback layout when no MergeInfo row matches the extension: order, name,
                ' finish, quantity and length in fields 0 to 4, remarks in 6, bin and barcode both
                ' in 7, machine in 9.
                SortColOrder = 0
                SortColName = 1
                SortColFinish = 2
                SortColQty = 3
                SortColLength = 4
                SortColBin = 7
                SortColRemarks = 6
                SortColBatch = -1
                SortColMachine = 9
                SortColBarcode = 7
                SortColStickID = -1
                SortColFrameSet = -1
                SortColFrameName = -1
                SortColPanel = -1
                SortColRow = -1
                SortColFunction = -1
            End If

            ' Records are split on CRLF only.
            aryRecordData = Split(Data, vbCrLf)
            ID = 0
            For n = 0 To aryRecordData.Count - 1
                ' Blank and whitespace-only lines are skipped.
                If Not (aryRecordData(n).Trim = "") Then
                    If dvMergeInfo.Count = 0 Then
                        aryTemp = Split(aryRecordData(n), ",")
                    Else
                        ' The delimiter comes from the first MergeInfo row and is trimmed before
                        ' use.
                        aryTemp = Split(aryRecordData(n), dvMergeInfo(0).Item("F_Delimiter").ToString.Trim)
                    End If
                    ' Records with fewer than five fields are ignored.
                    If aryTemp.Count < 5 Then
                    Else
                        i2 = 0
                        ' Only the first usable record creates an order, because ID is nonzero
                        ' afterwards; every later record joins that same order.
                        If ID = 0 Then
                            If OrderTable.DT.DefaultView.Find(aryTemp(0)) = -1 Then
                                OrderRow = OrderTable.DT.NewRow
                                OrderName = aryTemp(SortColOrder)
                                ' The order name from the file is replaced by the file title, so
                                ' the order is always named after the file.
                                OrderName = FileTitle
                                dvOrders = GetDataView("SELECT * FROM Orders WHERE NAME = '" & OrderName.Replace("'", "''") & "'", DataDB, "", True)
                                ' When an order with this name already exists, the user may type a
                                ' new one; if they decline, the duplicate name is kept.
                                If dvOrders.Count > 0 Then '-- Orders w/ same name are found
                                    Dim msg As String = "AN ORDER BY THIS NAME ALREADY EXISTS, WOULD YOU LIKE TO CHANGE THE ORDER NAME?"
                                    If OptYesNo(msg, False) = True Then
                                        OrderName = InputBox("NEW ORDER NAME", "CHANGE ORDER NAME", OrderName)
                                    End If
                                End If
                                dvOrders.Dispose()
                                dvOrders = Nothing
                                OrderRow("NAME") = OrderName
                                OrderRow("LoadDate") = Now.ToString
                                If SortColMachine <> -1 Then
                                    ' Val reads the leading number of the machine field, so "3B"
                                    ' gives 3; without a machine column the order gets machine 0.
                                    i2 = Val(aryTemp(SortColMachine))
                                End If
                                OrderRow("MACHINE") = i2
                                OrderTable.DT.Rows.Add(OrderRow)
                                ' Saving right away is what lets the next line read the
                                ' database-assigned PKey into ID.
                                OrderTable.UpdateTable()
                                ID = NullCheckLong(OrderRow("PKey"))
                            End If
                        End If
                        CutListRow = CutListTable.DT.NewRow
                        CutListRow("OrderID") = ID
                        Dim Name As String = aryTemp(SortColName)
                        ' A name longer than 50 characters is cut to its first 49 and trimmed,
                        ' then all dots are removed, so "12.5.A" becomes "125A"; an empty result
                        ' becomes "PART".
                        If Name.Length > 50 Then
                            Name = Name.Substring(0, 49).Trim
                        End If
                        Name = Name.Replace(".", "")
                        If Name = "" Then
                            Name = "PART"
                        End If
                        CutListRow("NAME") = Name
                        ' A blank finish is written back into the record as "NONE" before it is
                        ' stored.
                        If aryTemp(SortColFinish).Trim = "" Then
                            aryTemp(SortColFinish) = "NONE"
                        End If
                        CutListRow("FINISH") = aryTemp(SortColFinish)
                        ' CInt rounds the parsed quantity to the nearest whole number, so "3.6"
                        ' stores 4.
                        CutListRow("QTY") = CInt(Val(aryTemp(SortColQty)))
                        CutListRow("QTY_CUT") = 0
                        CutListRow("QtyUsed") = 0
                        ' The length is rounded to four decimals, and that value is stored and
                        ' later becomes the start of the cut length.
                        Length = Math.Round(Val(aryTemp(SortColLength)), 4)

                        CutListRow("LENGTH") = Length
                        ' With a stick-ID column, BIN_INFO is the stick ID plus "_" and the
                        ' trimmed bin when the bin is not blank, e.g. "S3" and "B7" give "S3_B7";
                        ' an empty result becomes "NONE".
                        If SortColStickID > -1 Then
                            Bin = aryTemp(SortColStickID)
                            If Not SortColBin = -1 Then
                                If Not aryTemp(SortColBin).Trim = "" Then
                                    Bin = Bin & "_" & aryTemp(SortColBin).Trim
                                End If
                            End If
                            If Bin = "" Then
                                Bin = "NONE"
                            End If
                            CutListRow("BIN_INFO") = Bin
                        Else
                            If Not SortColBin = -1 Then
                                CutListRow("BIN_INFO") = aryTemp(SortColBin)
                            End If
                        End If
                        ' A remarks column is stored as is and also split on "^", because its
                        ' parts may carry the frame and fabrication data read below.
                        If Not SortColRemarks = -1 Then
                            CutListRow("REMARKS") = aryTemp(SortColRemarks)
                            aryTemp1 = Split(aryTemp(SortColRemarks), "^")
                        Else
                            ' Without a remarks column, a caret-joined remark is built in the
                            ' order OrderName, FRAMESET, FRAMENAME, panel, row, PartFunction,
                            ' STICKID, with panel and row defaulting to "0".
                            Dim sLine As String = NullCheckStr(CutListRow("OrderName")) & "^"
                            sLine = sLine & NullCheckStr(CutListRow("FRAMESET")) & "^"
                            sLine = sLine & NullCheckStr(CutListRow("FRAMENAME")) & "^"
                            Dim sPanel As String = "0"
                            Dim sRow As String = "0"
                            If Not SortColPanel = -1 Then
                                sPanel = aryTemp(SortColPanel)
                            End If
                            If Not SortColRow = -1 Then
                                sRow = aryTemp(SortColRow)
                            End If
                            sLine = sLine & sPanel & "^"
                            sLine = sLine & sRow & "^"
                            sLine = sLine & NullCheckStr(CutListRow("PartFunction")) & "^"
                            sLine = sLine & NullCheckStr(CutListRow("STICKID")) & "^"
                            sLine = sLine & "^"
                            CutListRow("Remarks") = sLine
                            ' Splitting an empty string yields one empty element, so this record
                            ' always takes the simple branch below.
                            aryTemp1 = Split("", "^")
                        End If
                        ' Fewer than five remark parts means there is no fab data, so the row is
                        ' stored with default geometry.
                        If aryTemp1.Count < 5 Then
                            ' In this branch a bin column replaces BIN_INFO with just the trimmed
                            ' bin, overwriting the stick-ID combination built above.
                            If SortColBin > -1 Then
                                Bin = aryTemp(SortColBin).Trim
                                CutListRow("BIN_INFO") = Bin
                            End If
                            If SortColMachine > -1 Then
                                CutListRow("MACHINE") = CInt(Val(aryTemp(SortColMachine)))
                            Else
                                ' Without a machine column, cut-list rows default to machine 1.
                                CutListRow("MACHINE") = 1
                            End If
                            CutListRow("OrderLineWindow") = aryTemp(SortColOrder)
                            If Not SortColBarcode = -1 Then
                                CutListRow("barcode") = aryTemp(SortColBarcode)
                            End If
                            ' The batch field is read only when the record is long enough to hold
                            ' it; otherwise the batch is "A".
                            If Not SortColBatch = -1 And aryTemp.Count > SortColBatch Then
                                CutListRow("BATCH") = GetFabBatch(aryTemp(SortColBatch))
                            Else
                                CutListRow("BATCH") = "A"
                            End If
                            CutListRow("PROJECTNAME") = aryTemp(SortColOrder)
                            i1 = dvExt.Find(Name)
                            ' Default geometry for rows without fab data: depth and height 1,
                            ' square 90-degree ends, and a cut length equal to the length.
                            CutListRow("PartDepth") = 1
                            CutListRow("PartHeight") = 1
                            CutListRow("LeadAngle") = 90
                            CutListRow("TrailAngle") = 90
                            CutLength = Length
                            CutLength = Math.Round(CutLength, 4)
                            CutListRow("CutLength") = CutLength

                            ' Without a stick-ID column, rows are numbered 0, 1, 2 and so on in
                            ' file order.
                            If SortColStickID = -1 Then
                                CutListRow("StickID") = iMaxStickID
                                iMaxStickID += 1
                            Else
                                CutListRow("StickID") = aryTemp(SortColStickID)
                            End If
                            CutListTable.DT.Rows.Add(CutListRow)
                            ' Each row is saved on its own, so its PKey is read immediately after
                            ' this update.
                            CutListTable.UpdateTable()
                            CutListID = NullCheckLong(CutListRow.Item("PKey"))
                        Else
                            If aryTemp1.Count < 5 Then
                                Bin = aryTemp1(6)
                                If Not aryTemp(SortColBin).Trim = "" Then
                                    Bin = Bin & "_" & aryTemp(SortColBin).Trim
                                End If
                                If Bin = "" Then
                                    Bin = "NONE"
                                End If
                                CutListRow("BIN_INFO") = Bin

                                CutListRow("BATCH") = GetFabBatch(aryTemp1(8))
                            End If

                            ' Rows that carry fab data also get the load date and the final order
                            ' name, which the simple branch does not set.
                            If Not SortColMachine = -1 Then
                                CutListRow("MACHINE") = CInt(Val(aryTemp(SortColMachine)))
                            End If
                            CutListRow("LoadDate") = Now.ToString
                            CutListRow("OrderName") = OrderName
                            CutListRow("OrderLineWindow") = aryTemp(SortColOrder)
                            If Not SortColBarcode = -1 Then
                                CutListRow("barcode") = aryTemp(SortColBarcode)
                            End If
                            CutListRow("PROJECTNAME") = aryTemp(SortColOrder)

                            If aryTemp1 Is Nothing Then
                                CutListTable.DT.Rows.Add(CutListRow)
                                CutListTable.UpdateTable()
                            Else
                                ' Full fabrication parsing needs at least 16 caret parts: 1 frame
                                ' set, 2 frame name, 5 function, 6 stick ID, 7 height, 8 fab
                                ' records, 10 block add, 11 and 12 lead and trail angles, 13
                                ' profile text, 14 depth.
                                If Not aryTemp1.Count < 16 Then
                                    CutListRow("FRAMESET") = aryTemp1(1)
                                    CutListRow("FRAMENAME") = aryTemp1(2)
                                    CutListRow("STICKID") = aryTemp1(6)
                                    CutListRow("FABDATA") = aryTemp1(8)
                                    CutListRow("PartFunction") = aryTemp1(5)
                                    CutListRow("PartDepth") = Val(aryTemp1(14))

                                    CutListRow("BlockAdd") = aryTemp1(10)

                                    CutListRow("PartHeight") = Val(aryTemp1(7))
                                    STR1 = aryTemp1(13).Trim


                                    ' A profile text containing "BEVEL" gives Miter False and adds
                                    ' a suffix to BATCH; any other text gives Miter True with
                                    ' BATCH unchanged.
                                    If STR1.Contains("BEVEL") Then
                                        STR1 = "BEVEL"
                                        STR1 = "MITER"
                                        CutListRow("Orientation") = STR1
                                        CutListRow("BATCH") = NullCheckStr(CutListRow("BATCH")) & STR1
                                        CutListRow("Miter") = False
                                    Else
                                        STR1 = "MITER"
                                        CutListRow("Orientation") = STR1
                                        CutListRow("Miter") = True
                                    End If
                                    i1 = dvExt.Find(Name)
                                    If i1 = -1 Then
                                        ExtDepth = 0
                                        ExtHeight = 0
                                    Else
                                        ExtDepth = NullCheckSingle(dvExt(i1).Item("Depth"))
                                        ExtHeight = NullCheckSingle(dvExt(i1).Item("Height"))
                                    End If

                                    PartHeight = Val(aryTemp1(7))
                                    PartDepth = Val(aryTemp1(14))
                                    ' A height or depth below 0 or above 11 is treated as missing,
                                    ' i.e. 0.
                                    If PartHeight < 0.0 Or PartHeight > 11.0 Then
                                        PartHeight = 0.0
                                    End If
                                    If PartDepth < 0.0 Or PartDepth > 11.0 Then
                                        PartDepth = 0.0
                                    End If

                                    ' A missing part height falls back to the catalogue height; a
                                    ' given height with a catalogue height of 0 is written into
                                    ' EXTRUSION for that profile, and the row keeps its own value.
                                    If PartHeight = 0.0 Then
                                        If Not ExtHeight = 0.0 Then
                                            PartHeight = ExtHeight
                                        End If
                                    Else
                                        If ExtHeight = 0.0 Then

                                            SQLstr = "UPDATE EXTRUSION SET HEIGHT = " & PartHeight & " WHERE PART_NAME = '" & Name.Replace("'", "''") & "'"

                                            ExecuteSQL(SQLstr, DataDB)
                                        End If
                                    End If

                                    ' Depth follows the same rule as height: fall back to the
                                    ' catalogue, or fill an empty catalogue entry from the part.
                                    If PartDepth = 0.0 Then
                                        If Not ExtDepth = 0.0 Then
                                            PartDepth = ExtDepth
                                        End If
                                    Else
                                        If ExtDepth = 0.0 Then

                                            SQLstr = "UPDATE EXTRUSION SET DEPTH = " & PartDepth & " WHERE PART_NAME = '" & Name.Replace("'", "''") & "'"
                                            ExecuteSQL(SQLstr, DataDB)
                                        End If
                                    End If

                                    CutListRow("PartDepth") = PartDepth
                                    CutListRow("PartHeight") = PartHeight

                                    LeadAngle = Val(aryTemp1(11))

                                    ' The stored angle is the distance of the source angle from
                                    ' 90, clamped to the range 45 to 135: 0 gives 90, 30 gives 60,
                                    ' 50 gives 40 and then 45, and -60 gives 150 and then 135.
                                    LeadAngle = Math.Abs(Math.Round(90 - LeadAngle, 3))
                                    If LeadAngle < 44.0 Then
                                        LeadAngle = 45
                                    End If
                                    If LeadAngle > 136.0 Then
                                        LeadAngle = 135
                                    End If

                                    CutListRow("LeadAngle") = LeadAngle

                                    ' The trail angle follows the same conversion and clamping as
                                    ' the lead angle.
                                    TrailAngle = Val(aryTemp1(12))
                                    TrailAngle = Math.Abs(Math.Round(90 - TrailAngle, 3))
                                    If TrailAngle < 44.0 Then
                                        TrailAngle = 45
                                    End If
                                    If TrailAngle > 136.0 Then
                                        TrailAngle = 135
                                    End If
                                    CutListRow("TrailAngle") = TrailAngle

                                    ' The V-carve allowance is read from the same part as
                                    ' BlockAdd; a negative value becomes 0 and a value above 10
                                    ' becomes 1.
                                    VCarve = Val(aryTemp1(10))
                                    If VCarve < 0.0 Then
                                        VCarve = 0.0
                                    End If
                                    If VCarve > 10.0 Then
                                        VCarve = 1.0
                                    End If

                                    CutLength = Length

                                    ' The allowance is subtracted once for each end that is not
                                    ' square: length 100, V-carve 0.5, lead 45 and trail 90 give a
                                    ' cut length of 99.5.
                                    If Not LeadAngle = 90 Then
                                        CutLength = CutLength - VCarve
                                    End If
                                    If Not TrailAngle = 90 Then
                                        CutLength = CutLength - VCarve
                                    End If

                                    CutLength = Math.Round(CutLength, 4)
                                    CutListRow("CutLength") = CutLength
                                    CutListTable.DT.Rows.Add(CutListRow)
                                    ' The cut-list row must be saved before its fab rows, because
                                    ' each fab row stores this row's PKey as CutListID.
                                    CutListTable.UpdateTable()
                                    CutListID = NullCheckLong(CutListRow.Item("PKey"))

                                    ' Inside part 8, character 255 separates the fab records and
                                    ' character 250 separates the fields of a record.
                                    aryFabRecords = Split(aryTemp1(8), Chr(255)) 'FAB data records starts
                                    For i = 0 To aryFabRecords.Count - 1
                                        If Not aryFabRecords(i).Trim = "" Then
                                            aryData = Split(aryFabRecords(i), Chr(250))
                                            ' Fab records with fewer than 15 fields are skipped.
                                            If aryData.Count < 15 Then
                                            Else
                                                FabDataRow = FabDataTable.DT.NewRow
                                                FabDataRow("OrderID") = ID
                                                FabDataRow("CutListID") = CutListID
                                                FabDataRow("XLocation") = aryData(0)
                                                FabDataRow("YLocation") = aryData(1)
                                                FabDataRow("ZLocation") = aryData(2)
                                                FabDataRow("FabLocation") = aryData(3)
                                                FabDataRow("Tool") = aryData(4)
                                                FabDataRow("ToolDia") = NullCheckNum(aryData(5), 0)
                                                FabDataRow("Depth") = Val(aryData(6))
                                                FabDataRow("MaxDepth") = NullCheckNum(aryData(7), 0)
                                                FabDataRow("MaterialHeight") = aryData(8)
                                                FabDataRow("MaterialWidth") = aryData(9)
                                                FabDataRow("TopIPlane") = aryData(10)
                                                FabDataRow("FrontIPlane") = NullCheckSingle(aryData(11))
                                                FabDataRow("FabCode") = aryData(12)
                                                FabDataRow("ActionDescriptor") = aryData(14)
                                                ' Field 13 holds the action geometry, split on
                                                ' character 252; center, size, diameter and pattern
                                                ' are set only when it has more than five parts.
                                                aryActionData = Split(aryData(13), Chr(252))
                                                If aryActionData.Count > 5 Then
                                                    FabDataRow("CenterX") = aryActionData(0)
                                                    FabDataRow("CenterY") = aryActionData(1)
                                                    FabDataRow("Width") = aryActionData(2)
                                                    FabDataRow("Height") = aryActionData(3)
                                                    ' For a circle (fab code "CL"), a diameter smaller
                                                    ' than the tool diameter by more than 0.005 stops
                                                    ' the import; a 0.25 circle with a 0.3 tool gives
                                                    ' -0.05 and aborts.
                                                    If aryData(12) = "CL" And Val(aryActionData(4)) - NullCheckNum(aryData(5), 0) < -0.005 Then
                                                        Dim msg As String = "ERROR: CIRCLE DIAMETER IS SMALLER THAN TOOL DIAMETER ON PART " & CutListRow("NAME") & " AND STICK ID " & CutListRow("STICKID")
                                                        OPTMSG(msg, False)
                                                        ' The abort frees the buffers and then deletes the
                                                        ' order with all of its cut-list and fab rows. It
                                                        ' still returns True, and VERIFY_CUTLIST_DATA is not
                                                        ' called.
                                                        If OrderTable IsNot Nothing Then
                                                            OrderTable.Dispose()
                                                            OrderTable = Nothing
                                                        End If

                                                        If CutListTable IsNot Nothing Then
                                                            CutListTable.Dispose()
                                                            CutListTable = Nothing
                                                        End If

                                                        If FabDataTable IsNot Nothing Then
                                                            FabDataTable.Dispose()
                                                            FabDataTable = Nothing
                                                        End If

                                                        If dvExt IsNot Nothing Then
                                                            dvExt.Dispose()
                                                            dvExt = Nothing
                                                        End If

                                                        ExecuteSQL("DELETE FROM ORDERS WHERE PKey = " & ID, DataDB)
                                                        ExecuteSQL("DELETE FROM CUTLIST WHERE OrderID = " & ID.ToString, DataDB)
                                                        ExecuteSQL("DELETE FROM FabData WHERE OrderID = " & ID.ToString, DataDB)

                                                        btnMergeList.Enabled = True

                                                        frmMain.Cursor = Cursors.Default
                                                        Return True
                                                    End If
                                                    FabDataRow("Diameter") = aryActionData(4)
                                                    FabDataRow("PatternData") = aryActionData(5)
                                                End If
                                                ' Fab rows are only buffered here; the single
                                                ' UpdateTable after the loop saves all of this
                                                ' cut-list row's fab rows together.
                                                FabDataTable.DT.Rows.Add(FabDataRow)
                                            End If
                                        End If
                                    Next
                                    FabDataTable.UpdateTable()
                                Else
                                    CutListTable.DT.Rows.Add(CutListRow)
                                    CutListTable.UpdateTable()
                                End If
                            End If
                        End If
                    End If
                End If
            Next
            ' Releases the insert buffers and the extrusion view once every record has been
            ' processed.
            OrderTable.Dispose()
            OrderTable = Nothing
            CutListTable.Dispose()
            CutListTable = Nothing
            FabDataTable.Dispose()
            FabDataTable = Nothing
            dvExt.Dispose()
            dvExt = Nothing
        End If
        ' Runs on the order just created, or with ID 0 when the dialog was cancelled.
        VERIFY_CUTLIST_DATA(ID)

        Return True
PROC_ERR:
        ' Any error during the import reports its description and returns False; rows already
        ' saved are left in place.
        SafelyDisplayError(Err.Description, "")

        Return False
        Resume
    End Function

#End Region

End Class
