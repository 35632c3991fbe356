' Imports a comma-separated order file that the user picks into a new order: one saved ORDERS row,
' plus cutlist and FabData rows written in bulk at the end. Each text line gives one cutlist row,
' and its field 6, split on ^, carries the stick fields, including the fab records in stick field
' 8. The order row is saved on the first usable line so its key can tag every later row. Cutlist
' and fab rows are linked in memory by temporary GUIDs, then by a join on TempID once both tables
' are on the server. Every abort path deletes the saved order and its rows by that key, and a
' successful run ends with SortIntoBatches.
Imports System.Math
Imports C1.Win.C1Input
Imports System.Data.SqlClient

Partial Public Class ctlFab1JobSelect
    Inherits BaseUC

    'FOR TESTING, SO USER DOESN'T HAVE TO CREATE NEW ORDER EVERY TIME
    Private Function DefaultMerge()
        ' Set before the dialog opens, so a failure while reading the file, parsing or in any
        ' database call also reaches ErrorHandler and its cleanup.
        On Error GoTo ErrorHandler

        Dim MaterialLength As Single, PartDepth As Single, PartHeight As Single, ExtDepth As Single, ExtHeight As Single
        Dim DR As DataRow
        Dim DRV As DataRowView, FabDRV As DataRowView
        Dim Row2 As Integer
        Dim OrderID As Long, PartChamfer As Single
        Dim Data As String = ""
        Dim Sql As String = ""
        Dim SourceName As String = ""
        Dim SourceOrderName As String
        Dim PartName As String
        Dim bioString As String = ""
        Dim LeadAngle As Single
        Dim TrailAngle As Single
        Dim TmpDim As Single
        Dim oGuid As Guid
        Dim strTrailAngleType As String = ""

        Dim ofd As New OpenFileDialog
        Dim temp As String
        SourceOrderName = ""
        ofd.InitialDirectory = NetAddress
        ofd.Filter = "DAT Files (*.DAT)|*.DAT|All files (*.*)|*.*"
        If ofd.ShowDialog() = DialogResult.OK Then
            ' DoEvents lets the wait cursor appear before the file read and the parsing loop hold
            ' the UI thread.
            frmMain.Cursor = Cursors.WaitCursor
            My.Application.DoEvents()
            ' The culture's ANSI code page is the one Chr uses, so the Chr(250), Chr(252) and
            ' Chr(255) separators below match the bytes in the file.
            Data = My.Computer.FileSystem.ReadAllText(ofd.FileName, System.Text.Encoding.GetEncoding(System.Globalization.CultureInfo.CurrentCulture.TextInfo.ANSICodePage))

            Dim tempString As String = ofd.FileName
            Dim TempGuid As Guid
            Dim Machine As Integer
            Dim bc As SqlBulkCopy, bc2 As SqlBulkCopy
            Dim Lines() As String, Fields() As String, StickFields() As String, StickLines() As String
            Dim DC As DataCls
            Dim dvStruc As DataView, dvSB As DataView, dvFabStruc As DataView
            Dim RowData() As String, RecData() As String
            Dim fileName As String
            Dim j As Integer
            Dim nGuid As Guid
            Dim Record_Data() As String
            ' Splitting on both slash kinds and taking the last piece gives the bare file name;
            ' the next line drops its last four characters, so "C:\Jobs\A123.DAT" becomes "A123",
            ' the proposed order name.
            RowData = tempString.Split("\"c, "/"c)
            fileName = RowData(RowData.Count - 1)
            fileName = fileName.Substring(0, fileName.Length - 4)
            SourceOrderName = fileName

            'datacls connected to the table with no data returned
            DC = New DataCls("SELECT * FROM ORDERS WHERE PKey = -1", DataDB, True, True, False)
            ' Attached before UpdateTable runs below; right after that call the new row's PKey is
            ' read and used as OrderID.
            AddHandler DC.DA.RowUpdated, New SqlRowUpdatedEventHandler(AddressOf OnRowUpdated_PKey)
            ' Sorting on NAME is what lets DefaultView.Find at the order check search by a name.
            DC.DT.DefaultView.Sort = "NAME"
            'Set up the data view for the cutlist and add a column to it for the temp stick ID
            dvStruc = GetDataView("SELECT * FROM CUTLIST WHERE PKey = -1", DataDB, "", True)
            ' TempStickID ties a stick row to the fab-only row split off from it; the column is
            ' dropped again just before the cutlist bulk copy.
            AddDataViewColumns(dvStruc, "TempStickID", "GUID", "", "")
            'Set up the data view for the fabrication file
            dvFabStruc = GetDataView("SELECT * FROM FabData WHERE PKey = -1", DataDB, "", True)
            'Set up a data view for the extrusion file so we can use it to fill in the missing height/depth data we get from fab file
            dvSB = GetDataView("SELECT * FROM EXTRUSION", DataDB, "", True)
            ' PART_NAME must be the sort key because dvSB.Find(PartName) below searches on it.
            dvSB.Sort = "PART_NAME"
            'Convert the data to rows
            Lines = Split(Data, vbCrLf)

            ' OrderID stays 0 until the order row is saved, and both the create-once check and
            ' ErrorHandler test for 0.
            OrderID = 0
            For i = 0 To Lines.Count - 1
                If Lines(i).Trim = "" Then
                    Continue For
                End If
                Fields = Split(Lines(i), ",")
                ' Lines with fewer than five fields are skipped quietly.
                If Fields.Count < 5 Then
                    Continue For
                End If
                ' Stick fields are indexed up to 15 further down; fewer than 16 stops this line
                ' before the cutlist details and fab records.
                StickFields = Split(Fields(6), "^")

                ' Machine is never changed, so the order row always stores 0.
                Machine = 0

                Dim msg As String
                ' The table starts empty, so only the first usable line passes this test; once
                ' OrderID is set, later lines skip the block.
                If OrderID = 0 AndAlso DC.DT.DefaultView.Find(Fields(0)) = -1 Then

                    DR = DC.DT.NewRow()
                    ' Apostrophes are doubled so the name can sit inside the quoted SQL literal.
                    Dim dvold As DataView = GetDataView("SELECT * FROM Orders WHERE NAME = '" & SourceOrderName.Replace("'", "''") & "'", DataDB, "", True)
                    If dvold.Count > 0 Then
                        msg = "AN ORDER BY THIS NAME ALREADY EXISTS, WOULD YOU LIKE TO CHANGE THE ORDER NAME?"
                        ' Answering no keeps the duplicate name, and the order is still created
                        ' under it.
                        If TPSUTIL.OptYesNo(msg, False) Then
                            SourceOrderName = InputBox("NEW ORDER NAME", "CHANGE ORDER NAME", SourceOrderName)
                        End If
                    End If
                    dvold.Dispose()
                    dvold = Nothing
                    ' The prompt repeats until the name is 50 characters or fewer; the truncation
                    ' rule for part names below follows the same limit.
                    Do Until SourceOrderName.Length <= 50
                        SourceOrderName = InputBox("ORDER NAME MUST BE 50 CHARACTERS OR LESS. NEW ORDER NAME", "CHANGE ORDER NAME", SourceOrderName)
                    Loop
                    DR("NAME") = SourceOrderName
                    DR("LoadDate") = Now.ToString
                    DR("MACHINE") = Machine
                    DC.DT.Rows.Add(DR)
                    ' Saving now gives the order its key before any cutlist or fab row needs it,
                    ' which is also why every abort path must delete it again.
                    DC.UpdateTable()
                    OrderID = NullCheckLong(DR("PKey"))
                End If

                ' The new row stays pending in the view until EndEdit; nothing reaches the server
                ' before the bulk copy.
                DRV = dvStruc.AddNew()
                DRV("OrderID") = OrderID
                PartName = Fields(1)
                ' A 60-character name is cut to its first 49 characters and trimmed, then dots are
                ' removed, so the stored name can end up shorter still. It is also the key for the
                ' extrusion lookup and for the updates below.
                If PartName.Length > 50 Then
                    PartName = PartName.Substring(0, 49).Trim
                End If
                PartName = PartName.Replace(".", "")
                If PartName = "" Then PartName = "PART"
                DRV("NAME") = PartName
                ' A blank finish is stored as NONE.
                If Fields(2).Trim = "" Then Fields(2) = "NONE"
                DRV("FINISH") = Fields(2)
                ' Val reads the leading number and gives 0 for text, so "12 pcs" becomes 12.
                DRV("QTY") = CInt(Val(Fields(3)))
                DRV("QTY_CUT") = 0
                DRV("QtyUsed") = 0
                ' Rounded to four places, so 120.123456 becomes 120.1235. An over-long cut only
                ' produces a warning; the row is still added with that length.
                MaterialLength = Round(Val(Fields(4)), 4)
                If MaterialLength > MaxDim(YASKAWA.mPusher) - Backup Then
                    msg = "YOU HAVE A CUT OF LENGTH " & MaterialLength & " THAT IS TOO LONG TO RUN WITH YOUR CURRENT SETTINGS, EITHER SPLICE THIS CUT OR ADJUST MAXIMUM PUSHER DIMENSION TO REFLECT RAIL LENGTH"
                    TPSUTIL.OPTMSG(msg, True)
                End If
                DRV("LENGTH") = MaterialLength
                ' MaterialFlow is set and then overwritten from field 5; CartNumber and CartRow
                ' stay empty unless the line has more than nine or ten fields.
                DRV("MaterialFlow") = ""
                DRV("CartNumber") = ""
                DRV("CartRow") = ""
                DRV("MaterialFlow") = Fields(5)
                If Fields.Count > 8 Then
                    DRV("CartNumber") = NullCheckStr(Fields(8))
                    If Fields.Count > 9 Then
                        DRV("CartRow") = NullCheckStr(Fields(9))
                    End If
                End If
                ' REMARKS keeps the whole raw field 6, carets included.
                DRV("REMARKS") = Fields(6)
                ' BIN_INFO is stick field 6 plus "_" and the trimmed field 7 when that is not
                ' blank, so "S12" and "B7" give "S12_B7"; if both are empty it is NONE.
                bioString = StickFields(6)
                If Fields(7).Trim <> "" Then
                    bioString = bioString & "_" & Fields(7).Trim
                End If
                If bioString = "" Then bioString = "NONE"
                DRV("BIN_INFO") = bioString

                'STICK ORDER SHEET
                temp = GetFabBatch(StickFields(8))
                ' When the fab text cannot be batched, the import stops: the shared objects are
                ' released and the order row saved earlier is deleted by its key.
                If temp.ToUpper = "ERROR" Then
                    If Not DC Is Nothing Then
                        DC.Dispose()
                        DC = Nothing
                    End If

                    If Not dvSB Is Nothing Then
                        dvSB.Dispose()
                        dvSB = Nothing
                    End If

                    ExecuteSQL("DELETE FROM ORDERS WHERE PKey = " & OrderID, DataDB)
                    ExecuteSQL("DELETE FROM CUTLIST WHERE OrderID = " & OrderID.ToString, DataDB)
                    ExecuteSQL("DELETE FROM FabData WHERE OrderID = " & OrderID.ToString, DataDB)
                    btnMergeList.Enabled = True
                    frmMain.Cursor = Cursors.Default
                    Exit Function
                End If
                ' BATCH holds four tool names separated by backticks, in the order top, front,
                ' bottom, back; fewer than three backticks raises an error and goes to
                ' ErrorHandler.
                DRV("BATCH") = temp
                DRV("TopTool") = temp.Split("`")(0)
                DRV("FrontTool") = temp.Split("`")(1)
                DRV("BottomTool") = temp.Split("`")(2)
                DRV("BackTool") = temp.Split("`")(3)
                ' Fields(9) is read here without a count check.
                DRV("MACHINE") = CInt(Val(Fields(9)))
                DRV("LoadDate") = Now.ToString
                DRV("OrderName") = SourceOrderName
                DRV("OrderLineWindow") = Fields(0)
                DRV("barcode") = Fields(7)
                DRV("PROJECTNAME") = Fields(0)
                DRV("IsRecut") = False
                DRV("Skipped") = False

                ' A short stick field list leaves this row with only the fields set so far and
                ' skips its fab records.
                If StickFields.Count < 16 Then
                    Continue For
                End If
                'CUTLIST
                DRV("FRAMESET") = StickFields(1)
                DRV("FRAMENAME") = StickFields(2)
                DRV("STICKID") = StickFields(6)
                DRV("FABDATA") = StickFields(8)

                DRV("PartFunction") = StickFields(5)
                DRV("PartDepth") = Val(StickFields(14))

                DRV("BlockAdd") = StickFields(10)
                DRV("PartHeight") = Val(StickFields(7))
                LeadAngle = Val(StickFields(11))
                ' Angles are stored as their distance from 90, so a file value of 45 stays 45, 0
                ' becomes 90 and 90 becomes 0.
                LeadAngle = Abs(Round(90 - LeadAngle, 3))
                TrailAngle = Val(StickFields(12))
                TrailAngle = Abs(Round(90 - TrailAngle, 3))
                DRV("LeadAngle") = LeadAngle
                DRV("TrailAngle") = TrailAngle
                ' In this branch each end keeps its own type from stick fields 13 and 15, with
                ' MITER when the angle is 90 or the field is empty; Orientation and Miter are not
                ' set here.
                If RhinoVersion = RV.v1350 Then
                    If LeadAngle = 90 Then
                        DRV("LeadAngleType") = "MITER"
                    Else
                        If StickFields(13) = "" Then
                            DRV("LeadAngleType") = "MITER"
                        Else
                            DRV("LeadAngleType") = StickFields(13)
                        End If
                    End If
                    If TrailAngle = 90 Then
                        DRV("TrailAngleType") = "MITER"
                    Else
                        If StickFields(15) = "" Then
                            DRV("TrailAngleType") = "MITER"
                        Else
                            DRV("TrailAngleType") = StickFields(15)
                        End If
                    End If
                Else
                    ' In this branch stick field 13 sets one type for both ends. It is forced to
                    ' BEVEL when a miter axis exists and either angle falls outside its MinDim to
                    ' MaxDim range, both ends included.
                    strTrailAngleType = StickFields(13).Trim
                    If YASKAWA.mMiter <> -1 Then
                        If LeadAngle < MinDim(YASKAWA.mMiter) Or
                        LeadAngle > MaxDim(YASKAWA.mMiter) Or
                    TrailAngle < MinDim(YASKAWA.mMiter) Or
                    TrailAngle > MaxDim(YASKAWA.mMiter) Then
                            strTrailAngleType = "BEVEL"
                        End If
                    End If
                    If strTrailAngleType.Contains("BEVEL") Then
                        strTrailAngleType = "BEVEL"
                        DRV("Orientation") = strTrailAngleType
                        DRV("LeadAngleType") = strTrailAngleType
                        DRV("TrailAngleType") = strTrailAngleType
                        ' Appending BEVEL gives a bevel row a different BATCH value from a miter
                        ' row with the same four tools.
                        DRV("BATCH") = NullCheckStr(DRV("BATCH")) & strTrailAngleType
                        DRV("Miter") = False
                    Else
                        strTrailAngleType = "MITER"
                        DRV("Orientation") = strTrailAngleType
                        DRV("LeadAngleType") = strTrailAngleType
                        DRV("TrailAngleType") = strTrailAngleType
                        DRV("Miter") = True
                    End If
                End If

                ' Row2 is reused later as a row index into dvStruc for the fab-only lookup.
                Row2 = dvSB.Find(PartName)
                If Row2 = -1 Then
                    ExtDepth = 0
                    ExtHeight = 0
                Else
                    ' PartHeight pairs with HEIGHT and PartDepth with DEPTH, both when filling and when
                    ' writing back.
                    ExtDepth = NullCheckSingle(dvSB(Row2)("Depth"))
                    ExtHeight = NullCheckSingle(dvSB(Row2)("Height"))
                End If
                ' Values below 0 or above 11 count as missing, so 12.5 becomes 0. A missing value
                ' takes the extrusion's figure, and a given value is written back to EXTRUSION
                ' only when the extrusion has none.
                PartHeight = Val(StickFields(7))
                PartDepth = Val(StickFields(14))
                If PartHeight < 0 Or PartHeight > 11 Then PartHeight = 0
                If PartDepth < 0 Or PartDepth > 11 Then PartDepth = 0
                If PartHeight = 0 Then
                    If Not ExtHeight = 0 Then
                        PartHeight = ExtHeight
                    End If
                Else
                    If ExtHeight = 0 Then
                        ' dvSB was loaded once and is not refreshed, so a part that appears on
                        ' several lines is written again for each line while its stored value
                        ' still reads 0 here.
                        Sql = "UPDATE EXTRUSION SET HEIGHT = " & PartHeight & " WHERE PART_NAME = '" & PartName.Replace("'", "''") & "'"
                        ExecuteSQL(Sql, DataDB)
                    End If
                End If
                If PartDepth = 0 Then
                    If Not ExtDepth = 0 Then
                        PartDepth = ExtDepth
                    End If
                Else
                    If ExtDepth = 0 Then
                        Sql = "UPDATE EXTRUSION SET DEPTH = " & PartDepth & " WHERE PART_NAME = '" & PartName.Replace("'", "''") & "'"
                        ExecuteSQL(Sql, DataDB)
                    End If
                End If
                ' These overwrite the raw values set earlier with the range-checked and filled
                ' ones.
                DRV("PartDepth") = PartDepth
                DRV("PartHeight") = PartHeight
                ' Chamfer comes from stick field 10, the same field as BlockAdd; negatives become
                ' 0 and anything over 10 becomes 1.
                PartChamfer = Val(StickFields(10))
                If PartChamfer < 0 Then PartChamfer = 0
                If PartChamfer > 10 Then PartChamfer = 1
                TmpDim = MaterialLength
                ' The deduction needs Orientation MITER, which only the non-v1350 branch sets.
                ' Each end whose angle is not 90 and lies strictly inside the miter range takes
                ' one chamfer off, so length 100, chamfer 0.5 and both ends inside give CutLength
                ' 99.
                If NullCheckStr(DRV("Orientation")) = "MITER" And Not RhinoVersion = RV.v545 And Not YASKAWA.mMiter = -1 Then
                    If LeadAngle <> 90 AndAlso LeadAngle > MinDim(YASKAWA.mMiter) And LeadAngle < MaxDim(YASKAWA.mMiter) Then
                        TmpDim = TmpDim - PartChamfer
                    End If
                    If TrailAngle <> 90 AndAlso TrailAngle > MinDim(YASKAWA.mMiter) And TrailAngle < MaxDim(YASKAWA.mMiter) Then
                        TmpDim = TmpDim - PartChamfer
                    End If
                End If
                TmpDim = Round(TmpDim, 4)
                DRV("CutLength") = TmpDim
                ' This TempID is what fab rows for this stick store as TempCutlistID; after both
                ' bulk copies the final UPDATE joins on it to fill CutListID.
                oGuid = System.Guid.NewGuid()
                DRV("TempID") = oGuid.ToString
                DRV.EndEdit()

                'FAB DATA
                StickLines = Split(StickFields(8), Chr(255))
                ' Fab records are separated by Chr(255) and their fields by Chr(250); a record
                ' with fewer than 15 fields is skipped.
                For j = 0 To StickLines.Count - 1
                    If StickLines(j).Trim = "" Then Continue For
                    RecData = Split(StickLines(j), Chr(250))
                    If RecData.Count < 15 Then Continue For
                    ' The operation name is compared in upper case; an unknown operation warns and
                    ' drops only that record.
                    Select Case RecData(14).ToUpper
                        Case "DRILL", "SLOT", "CIRCLE", "RECTANGLE", "CTSK", "STEP", "PATTERN"
                        Case Else
                            msg = "INVALID FAB OPERATION: " & RecData(14) & ". FAB WILL NOT BE IMPORTED."
                            OPTMSG(msg, False)
                            Continue For
                    End Select
                    ' A location containing X marks a fab-only record: it moves from this stick's
                    ' FabData to a separate cutlist row, and one such row per stick collects every
                    ' X record.
                    If RecData(3).Contains("X") Then
                        ' With the view narrowed to fab-only rows and sorted on TempStickID, Find
                        ' shows whether this stick already has its fab-only row.
                        dvStruc.RowFilter = "FabOnly = 1"
                        dvStruc.Sort = "TempStickID"
                        Row2 = dvStruc.Find(DRV("TempStickID"))
                        If Row2 = -1 Then
                            ' The copy takes every column of the stick row. Both rows then get the
                            ' same new TempStickID, which is how later X records of this stick
                            ' find this row.
                            Dim dr3 As DataRowView = dvStruc.AddNew()
                            For k = 0 To dvStruc.Table.Columns.Count - 1
                                dr3(k) = DRV(k)
                            Next
                            'increment the temp stick ID
                            TempGuid = Guid.NewGuid()
                            DRV("TempStickID") = TempGuid

                            'Update the fab data
                            DRV("FabData") = DRV("FabData").ToString.Remove(DRV("FabData").ToString.IndexOf(StickLines(j)), StickLines(j).Length + 1)
                            dr3("TempStickID") = TempGuid
                            ' Replace removes every X in the record text, and the Chr(255) is
                            ' added back so the field keeps the same record layout.
                            dr3("FabData") = StickLines(j).Replace("X", "") & Chr(255) 'Remove the X from the fab location
                            dr3("Batch") = "Fab Only"
                            dr3("FabOnly") = True
                            dr3("PKey") = -1
                            TempGuid = Guid.NewGuid()
                            ' The fab-only row gets its own TempID, and the fab rows filed under
                            ' it use that TempID as TempCutlistID.
                            dr3("TempID") = TempGuid
                            dr3.EndEdit()
                        Else
                            'Update the fab data
                            DRV("FabData") = DRV("FabData").ToString.Remove(DRV("FabData").ToString.IndexOf(StickLines(j)), StickLines(j).Length + 1)
                            ' Later X records take the existing fab-only row's TempID, so their
                            ' FabData rows link to that same row.
                            TempGuid = If(dvStruc(Row2)("TempID"), nGuid)
                            dvStruc(Row2)("FabData") = dvStruc(Row2)("FabData") + StickLines(j).Replace("X", "") & Chr(255)
                        End If
                        ' The filter and sort must be cleared before the next AddNew and before
                        ' the final ToTable, which copies only the rows the view shows.
                        dvStruc.RowFilter = ""
                        dvStruc.Sort = ""
                        'FabDRV is the new row in fab data referencing strut 
                        FabDRV = dvFabStruc.AddNew
                        FabDRV("OrderID") = OrderID
                        FabDRV("TempCutlistID") = TempGuid
                        FabDRV("XLocation") = RecData(0)
                        FabDRV("YLocation") = RecData(1)
                        FabDRV("ZLocation") = RecData(2)
                        ' For fab-only records the first character of the location is dropped.
                        FabDRV("FabLocation") = RecData(3).Substring(1)
                        FabDRV("Tool") = RecData(4)
                        FabDRV("ToolDia") = NullCheckNum(RecData(5), 0)
                        FabDRV("Depth") = Val(RecData(6))
                        FabDRV("MaxDepth") = NullCheckNum(RecData(7), 0)
                        FabDRV("MaterialHeight") = RecData(8)
                        FabDRV("MaterialWidth") = RecData(9)
                        FabDRV("TopIPlane") = NullCheckSingle(RecData(10))
                        FabDRV("FrontIPlane") = NullCheckSingle(RecData(11))
                        FabDRV("BottomIPlane") = 0
                        FabDRV("BackIPlane") = 0
                        'not used before for this particular format
                        If RecData.Count > 15 Then
                            FabDRV("BottomIPlane") = NullCheckSingle(RecData(15))
                            If RecData.Count > 16 Then
                                FabDRV("BackIPlane") = NullCheckSingle(RecData(16))
                            End If
                        End If
                        FabDRV("FabCode") = RecData(12)
                        FabDRV("ActionDescriptor") = RecData(14)
                        'DEFAULTS
                        FabDRV("Tap") = False
                        FabDRV("2ndPass") = False
                        FabDRV("Clockwise") = False
                        FabDRV("Skip") = False
                        FabDRV("SRaC") = False
                        FabDRV("Width") = 0
                        FabDRV("Height") = 0
                        FabDRV("Diameter") = 0
                        FabDRV("Pocket") = "N/A"
                        'Check to see if there is pattern data
                        Record_Data = Split(RecData(13), Chr(252))
                        ' Pattern data needs more than five Chr(252) parts: center X and Y, width,
                        ' height, diameter and the pattern text.
                        If Record_Data.Count > 5 Then
                            FabDRV("CenterX") = Record_Data(0)
                            FabDRV("CenterY") = Record_Data(1)
                            FabDRV("Width") = NullCheckNum(Record_Data(2), 4)
                            FabDRV("Height") = NullCheckNum(Record_Data(3), 4)
                            ' For CL records the circle must not be smaller than the tool by more
                            ' than 0.005: diameter 0.25 with tool 0.26 gives -0.01 and aborts the
                            ' whole import, while 0.257 gives -0.003 and passes.
                            If RecData(12) = "CL" And Val(Record_Data(4)) - NullCheckNum(RecData(5), 0) < -0.005 Then
                                msg = "ERROR: CIRCLE DIAMETER IS SMALLER THAN TOOL DIAMETER ON PART " & DRV("NAME") & " AND STICK ID " & DRV("STICKID")
                                OPTMSG(msg, True)
                                If DC IsNot Nothing Then
                                    DC.Dispose()
                                    DC = Nothing
                                End If
                                If dvSB IsNot Nothing Then
                                    dvSB.Dispose()
                                    dvSB = Nothing
                                End If

                                ExecuteSQL("DELETE FROM ORDERS WHERE PKey = " & OrderID, DataDB)
                                ExecuteSQL("DELETE FROM CUTLIST WHERE OrderID = " & OrderID.ToString, DataDB)
                                ExecuteSQL("DELETE FROM FabData WHERE OrderID = " & OrderID.ToString, DataDB)
                                ExecuteSQL("DELETE FROM ScanList WHERE OrderID = " & OrderID.ToString, DataDB)
                                btnMergeList.Enabled = True
                                frmMain.Cursor = Cursors.Default
                                Exit Function
                            Else
                                FabDRV("Diameter") = NullCheckNum(Record_Data(4), 4)
                                FabDRV("PatternData") = Record_Data(5)
                            End If
                        End If

                        DRV.EndEdit()
                    Else
                        ' Ordinary records stay with the stick row and link to it through oGuid,
                        ' keeping the location as given.
                        FabDRV = dvFabStruc.AddNew
                        FabDRV("OrderID") = OrderID
                        FabDRV("TempCutlistID") = oGuid
                        FabDRV("XLocation") = RecData(0)
                        FabDRV("YLocation") = RecData(1)
                        FabDRV("ZLocation") = RecData(2)
                        FabDRV("FabLocation") = RecData(3)
                        FabDRV("Tool") = RecData(4)
                        FabDRV("ToolDia") = NullCheckNum(RecData(5), 0)
                        FabDRV("Depth") = Val(RecData(6))
                        FabDRV("MaxDepth") = NullCheckNum(RecData(7), 0)
                        FabDRV("MaterialHeight") = RecData(8)
                        FabDRV("MaterialWidth") = RecData(9)
                        FabDRV("TopIPlane") = NullCheckSingle(RecData(10))
                        FabDRV("FrontIPlane") = NullCheckSingle(RecData(11))
                        FabDRV("BottomIPlane") = 0
                        FabDRV("BackIPlane") = 0
                        'not used before for this particular format
                        If RecData.Count > 15 Then
                            FabDRV("BottomIPlane") = NullCheckSingle(RecData(15))
                            If RecData.Count > 16 Then
                                FabDRV("BackIPlane") = NullCheckSingle(RecData(16))
                            End If
                        End If
                        FabDRV("FabCode") = RecData(12)
                        FabDRV("ActionDescriptor") = RecData(14)
                        'DEFAULTS
                        FabDRV("Tap") = False
                        FabDRV("2ndPass") = False
                        FabDRV("Clockwise") = False
                        FabDRV("Skip") = False
                        FabDRV("SRaC") = False
                        FabDRV("Width") = 0
                        FabDRV("Height") = 0
                        FabDRV("Diameter") = 0
                        FabDRV("Pocket") = "N/A"
                        'Check to see if there is pattern data
                        Record_Data = Split(RecData(13), Chr(252))
                        If Record_Data.Count > 5 Then
                            FabDRV("CenterX") = Record_Data(0)
                            FabDRV("CenterY") = Record_Data(1)
                            FabDRV("Width") = NullCheckNum(Record_Data(2), 4)
                            FabDRV("Height") = NullCheckNum(Record_Data(3), 4)
                            ' Same tolerance rule as for fab-only records: any circle that is too
                            ' small aborts the whole import and deletes what was saved.
                            If RecData(12) = "CL" And Val(Record_Data(4)) - NullCheckNum(RecData(5), 0) < -0.005 Then
                                msg = "ERROR: CIRCLE DIAMETER IS SMALLER THAN TOOL DIAMETER ON PART " & DRV("NAME") & " AND STICK ID " & DRV("STICKID")
                                OPTMSG(msg, True)
                                If DC IsNot Nothing Then
                                    DC.Dispose()
                                    DC = Nothing
                                End If
                                If dvSB IsNot Nothing Then
                                    dvSB.Dispose()
                                    dvSB = Nothing
                                End If

                                ExecuteSQL("DELETE FROM ORDERS WHERE PKey = " & OrderID, DataDB)
                                ExecuteSQL("DELETE FROM CUTLIST WHERE OrderID = " & OrderID.ToString, DataDB)
                                ExecuteSQL("DELETE FROM FabData WHERE OrderID = " & OrderID.ToString, DataDB)
                                ExecuteSQL("DELETE FROM ScanList WHERE OrderID = " & OrderID.ToString, DataDB)
                                btnMergeList.Enabled = True
                                frmMain.Cursor = Cursors.Default
                                Exit Function
                            Else
                                FabDRV("Diameter") = NullCheckNum(Record_Data(4), 4)
                                FabDRV("PatternData") = Record_Data(5)
                            End If
                        End If
                        FabDRV.EndEdit()
                    End If
                Next
                'DATALINE LOOP
            Next

            ' FabData is copied first, then Cutlist, and only after both does the join by TempID
            ' set each fab row's CutListID.
            DC.Dispose()
            DC = Nothing
            bc2 = New SqlBulkCopy(DataDB)
            bc2.DestinationTableName = "[FabData]"
            bc2.WriteToServer(dvFabStruc.ToTable)
            bc2.Close()

            ' The helper column is dropped before ToTable so it is not part of the table copied to
            ' the server.
            dvStruc.Table.Columns.Remove("TempStickID")
            bc = New SqlBulkCopy(DataDB)
            bc.DestinationTableName = "[Cutlist]"
            bc.WriteToServer(dvStruc.ToTable)
            bc.Close()
            ' Only fab rows of this order are touched, matched through the TempID values set
            ' during the loop.
            ExecuteSQL("UPDATE FabData SET FabData.CutListID = CutList.PKey " +
                "FROM FabData INNER JOIN CutList ON FabData.TempCutListID = CutList.TempID WHERE (FabData.OrderID = '" + OrderID.ToString + "')", DataDB)
            dvSB.Dispose()
            dvSB = Nothing
        End If

        ' This also runs when the dialog is cancelled, with OrderID still 0.
        SortIntoBatches(OrderID, False)
        ' Without an As clause the function returns Object, so callers receive a boxed True or
        ' False.
        Return True

' Any runtime error, including one from a short line or field, lands here and the method returns
' False. An order already saved is deleted again with its rows, as the checks above do.
ErrorHandler:
        SafelyDisplayError(Err.Description, "")
        ' OrderID 0 means no order row was saved yet, so there is nothing to delete.
        If OrderID <> 0 Then
            ExecuteSQL("DELETE FROM ORDERS WHERE PKey = " & OrderID, DataDB)
            ExecuteSQL("DELETE FROM CUTLIST WHERE OrderID = " & OrderID.ToString, DataDB)
            ExecuteSQL("DELETE FROM FabData WHERE OrderID = " & OrderID.ToString, DataDB)
            ExecuteSQL("DELETE FROM ScanList WHERE OrderID = " & OrderID.ToString, DataDB)
        End If
        Return False
        Resume
    End Function
End Class
