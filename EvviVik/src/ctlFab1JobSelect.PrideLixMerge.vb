' Imports a comma-separated cut file as a new order. The file is read, moved into a MergeBak
' backup folder, and each qualifying line becomes a CUTLIST row; when drilling is enabled, each
' machining field on the line also becomes one or more FabData rows. The first usable line creates
' the ORDERS row, and its key is stamped on every later row. Each cut-list row gets a fresh GUID,
' and its fab rows carry that GUID until the real cut-list key exists. All rows are built in
' memory, bulk-copied to FabData and then Cutlist, and a join UPDATE swaps each GUID link for the
' real key before batching and reloading the order list. A failed fab step jumps to a cleanup
' label that deletes everything stored under the new order.
Imports EvviVik.TPSUTIL
Imports C1.Win.C1FlexGrid

Partial Public Class ctlFab1JobSelect
    Inherits BaseUC

    ''' <summary>
    ''' With an empty sFilePath the user picks the file in a dialog opened at NetAddress, and
    ''' cancelling leaves before anything is moved or written. Any other path is read directly. Both
    ''' routes take the order name from the file name minus its last four characters, so
    ''' "ORDER12.csv" gives "ORDER12".
    ''' </summary>
    Private Function PrideLixMerge(Optional ByVal sFilePath As String = "")
        ' Errors that are not routed to ErrorEncountered land in ErrorHandler, which also retries
        ' the backup move when a file of the same name is already in MergeBak.
        On Error GoTo ErrorHandler
        Dim dw As New OpenFileDialog
        Dim sFileText As String = ""
        Dim sStickLine() As String
        Dim lOrderID As Long
        Dim myOrders As DataCls
        Dim myCutList As DataCls
        Dim myFabData As DataCls
        Dim myScanList As DataCls
        Dim myExtTable As DataView
        Dim myFabOperations As DataView
        Dim myFabRules As DataView
        Dim nRow As DataRow
        Dim fRow As DataRow
        Dim sLength As Single
        Dim tLength As Single
        Dim dLength As Single
        Dim hLength As Single
        Dim myTempID As Guid
        Dim Batch As String
        Dim i As Integer
        Dim tString() As String
        Dim w As Integer
        Dim sPartNo As String
        Dim ExtrusionIndex As Integer
        Dim MachineNo As Integer
        Dim uc As String
        Dim pathName() As String
        Dim tPartDepth As Single
        Dim tPartHeight As Single
        Dim bKeyWay As Boolean
        Dim drc As Integer
        Dim sPartDimStr As String
        Dim sOrderName As String = ""
        Dim sHoleFilter As String = ""
        Dim sBinInfo As String = ""
        Dim sCircleEdit As String = ""
        Dim sSQL As String = ""
        Dim iStickID As Integer = 0
        ' These constants are zero-based positions in a comma-split line; for example, field 18 is
        ' the cut length and field 5 the machine number. The AB constants come in outer/inner
        ' pairs: 24/30, 25/31, 26/32, 27/33, 28/34, 29/35 and 40/41.
        Dim ExtrusionCode As Integer = 0
        Dim FinishCode As Integer = 1
        Dim CutLengthCode As Integer = 18
        Dim Qty As Integer = 3
        Dim OrderLine As Integer = 4
        ' OrderLine and Barcode both point at field 4, so the same text fills OrderLineWindow,
        ' barcode and PROJECTNAME.
        Dim Barcode As Integer = 4
        Dim MachineCode As Integer = 5
        Dim BinLocationID As Integer = 6
        Dim ReinforcementCode As Integer = 7
        Dim BatchCode As Integer = 8
        Dim WindowHeight As Integer = 10
        Dim WindowWidth As Integer = 11
        Dim ToolingCode As Integer = 12
        Dim ProductLine As Integer = 13
        Dim PartDescription As Integer = 14
        Dim Balance As Integer = 15
        Dim ProductionProgram As Integer = 17
        Dim ItemCode As Integer = 2
        Dim QASetting1 As Integer = 20
        Dim HoleCode2 As Integer = 22
        Dim AB1Code As Integer = 24
        Dim AB2Code As Integer = 25
        Dim AB3Code As Integer = 26
        Dim AB4Code As Integer = 27
        Dim AB5Code As Integer = 28
        Dim AB6Code As Integer = 29
        Dim AB7Code As Integer = 40
        Dim AB11Code As Integer = 30
        Dim AB21Code As Integer = 31
        Dim AB31Code As Integer = 32
        Dim AB41Code As Integer = 33
        Dim AB51Code As Integer = 34
        Dim AB61Code As Integer = 35
        Dim AB71Code As Integer = 41
        ' Reused for every part and emptied at the start of each part's FabData string.
        Dim mySB As New System.Text.StringBuilder("")

        ' Set for the whole merge; only the normal end of the function sets it back to False.
        bMerging = True
        ' The drilling rules database is opened only when drilling is enabled and no connection is
        ' held yet. The normal end and both error labels close and clear RSMultiDataDB, so the
        ' next merge opens it again.
        If bHasDrills AndAlso RSMultiDataDB Is Nothing Then
            RSMultiDBLocation = "C:\Program Files (x86)\SoltaLin Group\PrideLix\Multi_Data.MDF"
            If My.Computer.Name = "DEVPC-B.example" Then RSMultiDBLocation = "D:\Visual Studio 2013\Projects\PrideLix\brileVo\Multi_Data.MDF"
            If RSMultiDBLocation = "" Then
                If My.Computer.Name = "DEVPC-A.example" Then
                    OpenDatabase(RSMultiDataDB, "Data Source=.\SQLEXPRESS;AttachDbFilename=" & RSMultiDBLocation & ";Integrated Security=True;Connect Timeout=30;User Instance=True")
                Else
                    If My.Computer.Name = "DEVPC-B.example" Then
                        OpenDatabase(RSMultiDataDB, "Data Source=.\SQLEXPRESS2014;AttachDbFilename=" & RSMultiDBLocation & ";Integrated Security=True;Connect Timeout=30;User Instance=True")
                    Else
                        OpenDatabase(RSMultiDataDB, "Data Source=.\SQLEXPRESS;AttachDbFilename=" & RSMultiDBLocation & ";Integrated Security=True;Connect Timeout=30;User Instance=True")
                    End If
                End If
            Else
                ' Each branch connects as a SQL Server Express user instance that attaches the
                ' file in RSMultiDBLocation; only the instance name differs, and it is chosen by
                ' the computer name.
                If My.Computer.Name = "DEVPC-A.example" Then
                    OpenDatabase(RSMultiDataDB, "Data Source=.\SQLEXPRESS;AttachDbFilename=" & RSMultiDBLocation & ";Integrated Security=True;Connect Timeout=30;User Instance=True")
                Else
                    If My.Computer.Name = "DEVPC-B.example" Then
                        OpenDatabase(RSMultiDataDB, "Data Source=.\SQLEXPRESS2014;AttachDbFilename=" & RSMultiDBLocation & ";Integrated Security=True;Connect Timeout=30;User Instance=True")
                    Else
                        OpenDatabase(RSMultiDataDB, "Data Source=.\SQLEXPRESS;AttachDbFilename=" & RSMultiDBLocation & ";Integrated Security=True;Connect Timeout=30;User Instance=True")
                    End If
                End If
            End If
        End If

        If sFilePath = "" Then
            dw.InitialDirectory = NetAddress
            If dw.ShowDialog = DialogResult.OK Then
                frmMain.Cursor = Cursors.WaitCursor
                My.Application.DoEvents()
                sFileText = My.Computer.FileSystem.ReadAllText(dw.FileName, System.Text.Encoding.Default)

                uc = dw.FileName.Substring(dw.FileName.Length - 4, 4)
                sFilePath = dw.FileName
                pathName = dw.FileName.Split("\")
                ' The last path segment is the file name, and cutting four characters removes a
                ' dot plus a three-letter extension. A name shorter than four characters makes
                ' Substring throw, which goes to ErrorHandler.
                sPartNo = pathName(pathName.Count - 1)
                sPartNo = sPartNo.Substring(0, sPartNo.Length - 4)
                sOrderName = sPartNo

            Else
                Exit Function
            End If
        Else
            sFileText = My.Computer.FileSystem.ReadAllText(sFilePath, System.Text.Encoding.Default)
            pathName = sFilePath.Split("\")
            sPartNo = pathName(pathName.Count - 1)
            sPartNo = sPartNo.Substring(0, sPartNo.Length - 4)

            sOrderName = sPartNo
        End If

        ' The source file is moved out of its folder before any row is written, so it has left its
        ' place even if the merge later fails. File.Move does not overwrite; when a backup of the
        ' same name exists, ErrorHandler deletes it and repeats the move.
        If My.Computer.FileSystem.DirectoryExists(NetAddress & "\MergeBak\") Then
            IO.File.Move(sFilePath, NetAddress & "\MergeBak\" & pathName(pathName.Count - 1))
        Else
            My.Computer.FileSystem.CreateDirectory(NetAddress & "\MergeBak\")
            IO.File.Move(sFilePath, NetAddress & "\MergeBak\" & pathName(pathName.Count - 1))
        End If

        ' No PKey equals -1, so these start with no rows but with the real column layouts to fill
        ' in memory. The handler is attached before the order row is saved by UpdateTable.
        myOrders = New DataCls("SELECT * FROM ORDERS WHERE PKey = -1", DataDB, True, True, False)
        AddHandler myOrders.DA.RowUpdated, AddressOf OnRowUpdated_PKey
        myOrders.DT.DefaultView.Sort = "NAME"
        myCutList = New DataCls("SELECT * FROM CUTLIST WHERE PKey = -1", DataDB, True, True, False)
        myFabData = New DataCls("SELECT * FROM FabData WHERE PKey = -1", DataDB, True, True, False)
        myScanList = New DataCls("SELECT * FROM ScanList WHERE PKey = -1", DataDB, True, True, False)
        ' DataView.Find searches the Sort column, so sorting by PART_NAME is what makes the
        ' per-part lookup by name work. Find returns -1 when the name is not in EXTRUSION.
        myExtTable = GetDataView("SELECT * FROM EXTRUSION", DataDB, "", True)
        myExtTable.Sort = "PART_NAME"
        ' myFabOperations is filled only when drilling is on, which matches the bHasDrills block
        ' below where it is passed to AddFabData.
        If bHasDrills Then
            myFabRules = GetDataView("SELECT * FROM [FAB RULES LIBRARY]", RSMultiDataDB, "", True)

            myFabOperations = GetDataView("SELECT * FROM [FAB OPERATIONS]", RSMultiDataDB, "", True)
        End If

        ' Lines are split on CR+LF only, so a file with bare LF line ends arrives as a single
        ' element.
        sStickLine = Split(sFileText, vbCrLf)

        lOrderID = 0
        frmProgress1 = New frmProgress
        frmProgress1.UseTimer = False
        frmProgress1.ProgressBar1.Style = ProgressBarStyle.Continuous
        ' Maximum is the last line index, so setting Value to i stays in range for every line,
        ' including blank ones.
        frmProgress1.ProgressBar1.Maximum = sStickLine.Count - 1
        frmProgress1.lblMessageLabel.Text = "MERGING " & sOrderName & "..."
        frmProgress1.StartPosition = FormStartPosition.CenterScreen
        frmProgress1.ShowInTaskbar = False
        frmProgress1.Show(frmMain)
        frmProgress1.BringToFront()
        frmProgress1.Refresh()
        My.Application.DoEvents()

        For i = 0 To sStickLine.Count - 1
            frmProgress1.ProgressBar1.Value = i
            frmProgress1.ProgressBar1.Refresh()
            ' Blank lines are skipped before they can create the order or use a StickID.
            If sStickLine(i).Trim = "" Then Continue For

            frmProgress.CurIteration = i
            tString = Split(sStickLine(i), ",")

            ' Lines with fewer than five fields are skipped before they can create the order.
            If tString.Count < 5 Then Continue For

            MachineNo = 0

            ' Only the first line that reaches this point creates the order. Once lOrderID is set,
            ' later lines only add parts, and that first line's machine field becomes the order's
            ' MACHINE.
            If lOrderID = 0 Then
                fRow = myOrders.DT.NewRow
                Dim ds As DataView
                ' Single quotes in the name are doubled for the SQL literal, so A'B becomes A''B.
                ds = GetDataView("SELECT * FROM Orders WHERE NAME = '" & sOrderName.Replace("'", "''") & "'", DataDB, "", True)
                If ds.Count > 0 Then
                    ' Declining keeps the duplicate name. Cancelling the input box returns an
                    ' empty string, which then becomes the order name.
                    If OptYesNo("AN ORDER BY THIS NAME ALREADY EXISTS, WOULD YOU LIKE TO CHANGE THE ORDER NAME?", False) Then
                        sOrderName = InputBox("NEW ORDER NAME", "CHANGE ORDER NAME", sOrderName)
                    End If
                End If
                ds.Dispose()
                ds = Nothing
                fRow("NAME") = sOrderName
                ' LoadDate is stored as Now.ToString, so its text follows the current culture's
                ' date format.
                fRow("LoadDate") = Now.ToString
                MachineNo = Val(tString(MachineCode))
                fRow("MACHINE") = MachineNo
                myOrders.DT.Rows.Add(fRow)
                myOrders.UpdateTable()
                ' The key is read back from the saved row and stamped on every cut-list and fab
                ' row. If it reads as 0, the next usable line passes through this block again and
                ' creates another order.
                lOrderID = NullCheckLong(fRow("PKey"))

            End If

            ' A part line needs fields up to 21, which are read below.
            If tString.Count < 22 Then Continue For

            nRow = myCutList.DT.NewRow
            nRow("OrderID") = lOrderID

            ' Names longer than 50 characters keep their first 49, trimmed, and dots are then
            ' removed, so "AB.12" becomes "AB12". An empty result falls back to "PART". The
            ' cleaned name is both the cut-list NAME and the key for the EXTRUSION lookup.
            sPartNo = tString(ExtrusionCode)
            If sPartNo.Length > 50 Then sPartNo = sPartNo.Substring(0, 49).Trim
            sPartNo = sPartNo.Replace(".", "")

            If sPartNo = "" Then sPartNo = "PART"

            nRow("NAME") = sPartNo

            ' A fresh GUID per part ties its fab rows to it until Cutlist has real keys; the
            ' UPDATE after the bulk copies joins on this value.
            myTempID = Guid.NewGuid
            nRow("TempID") = myTempID.ToString
            ' A blank or spaces-only finish is stored as NONE.
            If tString(FinishCode).Trim = "" Then tString(FinishCode) = "NONE"
            nRow("FINISH") = tString(FinishCode)
            ' Val reads the leading number and gives 0 for text, so "3 pcs" yields 3 and "x"
            ' yields 0.
            nRow("QTY") = CInt(Val(tString(Qty)))

            nRow("QTY_CUT") = 0
            nRow("QtyUsed") = 0
            ' The length is rounded to four decimals, so "1234.56789" becomes 1234.5679. The same
            ' value goes to CutLength and is passed to AddFabData for each fab position.
            sLength = Math.Round(Val(tString(CutLengthCode)), 4)
            nRow("LENGTH") = sLength
            nRow("REMARKS") = ""

            ' Setting an index to -1 would switch its field off: BIN_INFO is then left unset,
            ' MACHINE becomes 1, barcode is skipped and BATCH becomes "A".
            If BinLocationID > -1 Then
                sBinInfo = tString(BinLocationID).Trim
                nRow("BIN_INFO") = sBinInfo
            End If

            If MachineCode = -1 Then
                nRow("MACHINE") = 1
            Else
                nRow("MACHINE") = CInt(Val(tString(MachineCode)))
            End If

            nRow("OrderLineWindow") = tString(OrderLine)

            If Barcode <> -1 Then nRow("barcode") = tString(Barcode)
            If BatchCode <> -1 Then
                nRow("BATCH") = tString(BatchCode)
            Else
                nRow("BATCH") = "A"
            End If
            nRow("PROJECTNAME") = tString(OrderLine)
            nRow("ReinforcementCode") = tString(ReinforcementCode)
            nRow("WindowHeight") = tString(WindowHeight)
            nRow("WindowWidth") = tString(WindowWidth)
            nRow("ToolingCode") = tString(ToolingCode)
            nRow("ProductLine") = tString(ProductLine)
            nRow("PartDescription") = tString(PartDescription)
            nRow("Balance") = tString(Balance)
            ' The QASetting1 column takes field 17, the ProductionProgram index.
            nRow("QASetting1") = tString(ProductionProgram)
            nRow("IsRecut") = False
            nRow("Skipped") = False

            If tString.Count - 1 >= HoleCode2 Then
            End If
            If tString.Count - 1 >= QASetting1 Then
            End If

            ' With no EXTRUSION match, both dimensions are 0, and ExtrusionIndex -1 is still
            ' passed on to AddFabData.
            ExtrusionIndex = myExtTable.Find(sPartNo)
            If ExtrusionIndex = -1 Then
                tPartDepth = 0
                tPartHeight = 0
            Else
                tPartDepth = NullCheckSingle(myExtTable(ExtrusionIndex)("Depth"))
                tPartHeight = NullCheckSingle(myExtTable(ExtrusionIndex)("Height"))
            End If

            hLength = 0
            dLength = 0

            If hLength = 0 Then
                If Not tPartHeight = 0 Then hLength = tPartHeight
            Else
                If tPartHeight = 0 Then
                    sSQL = "UPDATE EXTRUSION SET HEIGHT = " & hLength & " WHERE PART_NAME = '" & sPartNo.Replace("'", "''") & "'"
                    ExecuteSQL(sSQL, DataDB)
                End If
            End If


            If dLength = 0 Then
                If Not tPartDepth = 0 Then dLength = tPartDepth
            Else
                If tPartDepth = 0 Then
                    sSQL = "UPDATE EXTRUSION SET DEPTH = " & dLength & " WHERE PART_NAME = '" & sPartNo.Replace("'", "''") & "'"
                    ExecuteSQL(sSQL, DataDB)
                End If
            End If

            ' PartDepth and PartHeight come out as the EXTRUSION depth and height, or 0 when the
            ' part is not listed.
            nRow("PartDepth") = dLength
            nRow("PartHeight") = hLength

            ' Angles start square; frame parts (batch F) are changed to 135 and 45 just below.
            nRow("LeadAngle") = 90
            nRow("TrailAngle") = 90

            tLength = sLength

            tLength = Math.Round(tLength, 4)
            nRow("CutLength") = tLength


            ' StickID counts part lines from 0 in file order, and skipped lines take no number.
            nRow("StickID") = iStickID
            iStickID = iStickID + 1

            sPartDimStr = ""

            sPartDimStr = "99|" & nRow("Batch") & "|"

            sPartDimStr = sPartDimStr & "FabStr|"

            sPartDimStr = sPartDimStr & nRow("WindowWidth") & "|"
            sPartDimStr = sPartDimStr & nRow("WindowHeight") & "|"
            sPartDimStr = sPartDimStr & nRow("ToolingCode") & "|"
            sPartDimStr = sPartDimStr & nRow("ProductLine") & "|"
            sPartDimStr = sPartDimStr & nRow("PartDescription") & "|"

            sPartDimStr = sPartDimStr & "Punch Location|"

            sPartDimStr = sPartDimStr & nRow("Balance") & "|"
            sPartDimStr = sPartDimStr & nRow("QASetting1") & "|"
            sPartDimStr = sPartDimStr & "Renrefen Length|"
            sPartDimStr = sPartDimStr & nRow("ReinforcementCode") & "|"
            sPartDimStr = sPartDimStr & nRow("Balance") & "|"
            sPartDimStr = sPartDimStr & "Intermediate Jamb Dim|"
            sPartDimStr = sPartDimStr & nRow("PartRouting") & "|"
            sPartDimStr = sPartDimStr & nRow("Balance") & "|"
            sPartDimStr = sPartDimStr & tString(21) & "|"

            Batch = "F"
            If nRow("PartDescription").ToString.ToUpper.Contains("INTER") Then Batch = "I"
            If Batch = "F" Then
                nRow("LeadAngle") = 135
                nRow("TrailAngle") = 45
            End If

            bKeyWay = False

            If bHasDrills Then

                Dim FabCode As String
                Dim FCode() As String

                'AB#1
                If tString.Count > AB1Code AndAlso tString(AB1Code) <> "" Then
                    If Batch = "F" Then
                        FabCode = "F-AB1"
                        bKeyWay = True
                    Else
                        FabCode = "I-AB1"
                        bKeyWay = False
                    End If

                    ' FabCode is always one of the fixed literals here, so it goes into the
                    ' RowFilter without escaping.
                    myFabOperations.RowFilter = "NAME = '" & FabCode & "'"
                    FCode = tString(AB1Code).Split("!")
                    For w = 0 To FCode.Count - 1
                        ' A False return abandons the whole merge through ErrorEncountered, not
                        ' just this part.
                        If Not AddFabData(lOrderID, myTempID.ToString, myFabOperations, myFabData, myExtTable, ExtrusionIndex, Val(FCode(w)), Batch, tLength, bKeyWay) Then
                            GoTo ErrorEncountered
                        End If
                    Next w
                End If

                'AB#1 Inner
                If tString.Count > AB11Code AndAlso tString(AB11Code) <> "" Then
                    fRow = myFabData.DT.NewRow
                    bKeyWay = False
                    If Batch = "F" Then
                        FabCode = "F-AB1"
                    Else
                        FabCode = "I-AB1"
                    End If
                    myFabOperations.RowFilter = "NAME = '" & FabCode & "'"
                    FCode = tString(AB11Code).Split("!")
                    For w = 0 To FCode.Count - 1
                        If Not AddFabData(lOrderID, myTempID.ToString, myFabOperations, myFabData, myExtTable, ExtrusionIndex, Val(FCode(w)), Batch, tLength, bKeyWay) Then
                            GoTo ErrorEncountered
                        End If
                    Next w
                End If

                'AB#2
                If tString.Count > AB2Code AndAlso tString(AB2Code) <> "" Then
                    fRow = myFabData.DT.NewRow
                    If Batch = "F" Then
                        FabCode = "F-AB2"
                        bKeyWay = True
                    Else
                        FabCode = "I-AB2"
                        bKeyWay = False
                    End If
                    myFabOperations.RowFilter = "NAME = '" & FabCode & "'"
                    FCode = tString(AB2Code).Split("!")
                    For w = 0 To FCode.Count - 1
                        If Not AddFabData(lOrderID, myTempID.ToString, myFabOperations, myFabData, myExtTable, ExtrusionIndex, Val(FCode(w)), Batch, tLength, bKeyWay) Then
                            GoTo ErrorEncountered
                        End If
                    Next w
                End If

                'AB#2 Inner
                If tString.Count > AB21Code AndAlso tString(AB21Code) <> "" Then
                    fRow = myFabData.DT.NewRow
                    bKeyWay = False
                    If Batch = "F" Then
                        FabCode = "F-AB2"
                    Else
                        FabCode = "I-AB2"
                    End If
                    myFabOperations.RowFilter = "NAME = '" & FabCode & "'"
                    FCode = tString(AB21Code).Split("!")
                    For w = 0 To FCode.Count - 1
                        If Not AddFabData(lOrderID, myTempID.ToString, myFabOperations, myFabData, myExtTable, ExtrusionIndex, Val(FCode(w)), Batch, tLength, bKeyWay) Then
                            GoTo ErrorEncountered
                        End If
                    Next w
                End If

                'AB#3
                If tString.Count > AB3Code AndAlso tString(AB3Code) <> "" Then
                    fRow = myFabData.DT.NewRow
                    If Batch = "F" Then
                        FabCode = "F-AB3"
                        bKeyWay = True
                    Else
                        FabCode = "I-B3"
                        bKeyWay = False
                    End If
                    myFabOperations.RowFilter = "NAME = '" & FabCode & "'"
                    FCode = tString(AB3Code).Split("!")
                    For w = 0 To FCode.Count - 1
                        If Not AddFabData(lOrderID, myTempID.ToString, myFabOperations, myFabData, myExtTable, ExtrusionIndex, Val(FCode(w)), Batch, tLength, bKeyWay) Then
                            GoTo ErrorEncountered
                        End If
                    Next w
                End If

                'AB#3 Inner
                If tString.Count > AB31Code AndAlso tString(AB31Code) <> "" Then
                    fRow = myFabData.DT.NewRow
                    bKeyWay = False
                    If Batch = "F" Then
                        FabCode = "F-AB3"
                    Else
                        FabCode = "I-A3"
                    End If
                    myFabOperations.RowFilter = "NAME = '" & FabCode & "'"
                    FCode = tString(AB31Code).Split("!")
                    For w = 0 To FCode.Count - 1
                        If Not AddFabData(lOrderID, myTempID.ToString, myFabOperations, myFabData, myExtTable, ExtrusionIndex, Val(FCode(w)), Batch, tLength, bKeyWay) Then
                            GoTo ErrorEncountered
                        End If
                    Next w
                End If

                'AB#4
                If tString.Count > AB4Code AndAlso tString(AB4Code) <> "" Then
                    'Check if F or I
                    fRow = myFabData.DT.NewRow
                    If Batch = "F" Then
                        FabCode = "F-AB4"
                        bKeyWay = True
                    Else
                        FabCode = "I-A4"
                        bKeyWay = False
                    End If
                    myFabOperations.RowFilter = "NAME = '" & FabCode & "'"
                    FCode = tString(AB4Code).Split("!")
                    For w = 0 To FCode.Count - 1
                        If Not AddFabData(lOrderID, myTempID.ToString, myFabOperations, myFabData, myExtTable, ExtrusionIndex, Val(FCode(w)), Batch, tLength, bKeyWay) Then
                            GoTo ErrorEncountered
                        End If
                    Next w
                End If

                'AB#4 Inner
                If tString.Count > AB41Code AndAlso tString(AB41Code) <> "" Then
                    'Check if F or I
                    fRow = myFabData.DT.NewRow
                    bKeyWay = False
                    If Batch = "F" Then
                        FabCode = "F-AB4"
                    Else
                        FabCode = "I-B4"
                    End If
                    myFabOperations.RowFilter = "NAME = '" & FabCode & "'"
                    FCode = tString(AB41Code).Split("!")
                    For w = 0 To FCode.Count - 1
                        If Not AddFabData(lOrderID, myTempID.ToString, myFabOperations, myFabData, myExtTable, ExtrusionIndex, Val(FCode(w)), Batch, tLength, bKeyWay) Then
                            GoTo ErrorEncountered
                        End If
                    Next w
                End If

                'AB#5
                If tString.Count > AB5Code AndAlso tString(AB5Code) <> "" Then
                    'Check if F or I
                    fRow = myFabData.DT.NewRow
                    If Batch = "F" Then
                        FabCode = "F-AB5"
                        bKeyWay = True
                    Else
                        FabCode = "I-A5"
                        bKeyWay = False
                    End If
                    myFabOperations.RowFilter = "NAME = '" & FabCode & "'"
                    FCode = tString(AB5Code).Split("!")
                    For w = 0 To FCode.Count - 1
                        If Not AddFabData(lOrderID, myTempID.ToString, myFabOperations, myFabData, myExtTable, ExtrusionIndex, Val(FCode(w)), Batch, tLength, bKeyWay) Then
                            GoTo ErrorEncountered
                        End If
                    Next w
                End If

                'AB#5 Inner
                If tString.Count > AB51Code AndAlso tString(AB51Code) <> "" Then
                    'Check if F or I
                    fRow = myFabData.DT.NewRow
                    bKeyWay = False
                    If Batch = "F" Then
                        FabCode = "F-AB5"
                    Else
                        FabCode = "I-B5"
                    End If
                    myFabOperations.RowFilter = "NAME = '" & FabCode & "'"
                    FCode = tString(AB51Code).Split("!")
                    For w = 0 To FCode.Count - 1
                        If Not AddFabData(lOrderID, myTempID.ToString, myFabOperations, myFabData, myExtTable, ExtrusionIndex, Val(FCode(w)), Batch, tLength, bKeyWay) Then
                            GoTo ErrorEncountered
                        End If
                    Next w
                End If

                'AB#6
                If tString.Count > AB6Code AndAlso tString(AB6Code) <> "" Then
                    'Check if F or I
                    fRow = myFabData.DT.NewRow
                    If Batch = "F" Then
                        FabCode = "F-AB6"
                        bKeyWay = True
                    Else
                        FabCode = "I-AB6"
                        bKeyWay = False
                    End If
                    myFabOperations.RowFilter = "NAME = '" & FabCode & "'"
                    FCode = tString(AB6Code).Split("!")
                    For w = 0 To FCode.Count - 1
                        If Not AddFabData(lOrderID, myTempID.ToString, myFabOperations, myFabData, myExtTable, ExtrusionIndex, Val(FCode(w)), Batch, tLength, bKeyWay) Then
                            GoTo ErrorEncountered
                        End If
                    Next w
                End If

                'AB#6 Inner
                If tString.Count > AB61Code AndAlso tString(AB61Code) <> "" Then
                    'Check if F or I
                    fRow = myFabData.DT.NewRow
                    bKeyWay = False
                    If Batch = "F" Then
                        FabCode = "F-AB6"
                    Else
                        FabCode = "I-AB6"
                    End If
                    myFabOperations.RowFilter = "NAME = '" & FabCode & "'"
                    FCode = tString(AB61Code).Split("!")
                    For w = 0 To FCode.Count - 1
                        If Not AddFabData(lOrderID, myTempID.ToString, myFabOperations, myFabData, myExtTable, ExtrusionIndex, Val(FCode(w)), Batch, tLength, bKeyWay) Then
                            GoTo ErrorEncountered
                        End If
                    Next w
                End If


                'AB#7
                If Not tString.Count <= AB7Code Then
                    If tString(AB7Code) <> "" Then
                        'Check if F or I
                        fRow = myFabData.DT.NewRow
                        If Batch = "F" Then
                            FabCode = "F-AB7"
                            bKeyWay = True
                        Else
                            FabCode = "I-AB7"
                            bKeyWay = False
                        End If
                        myFabOperations.RowFilter = "NAME = '" & FabCode & "'"
                        FCode = tString(AB7Code).Split("!")
                        For w = 0 To FCode.Count - 1
                            If Not AddFabData(lOrderID, myTempID.ToString, myFabOperations, myFabData, myExtTable, ExtrusionIndex, Val(FCode(w)), Batch, tLength, bKeyWay) Then
                                GoTo ErrorEncountered
                            End If
                        Next w
                    End If

                    'AB#7 Inner
                    If tString.Count > AB71Code AndAlso tString(AB71Code) <> "" Then
                        'Check if F or I
                        fRow = myFabData.DT.NewRow
                        bKeyWay = False
                        If Batch = "F" Then
                            FabCode = "F-AB7"
                        Else
                            FabCode = "I-AB7"
                        End If
                        myFabOperations.RowFilter = "NAME = '" & FabCode & "'"
                        FCode = tString(AB71Code).Split("!")
                        For w = 0 To FCode.Count - 1
                            If Not AddFabData(lOrderID, myTempID.ToString, myFabOperations, myFabData, myExtTable, ExtrusionIndex, Val(FCode(w)), Batch, tLength, bKeyWay) Then
                                GoTo ErrorEncountered
                            End If

                        Next w
                    End If
                End If
            End If

            uc = ""

            mySB.Length = 0
            ' The filter selects only the fab rows added for this part through its GUID. It is
            ' cleared at the end of the part so the next part starts from the full set.
            myFabData.DT.DefaultView.RowFilter = "TempCutlistID = '" & myTempID.ToString & "'"
            ' Each fab row becomes one record: fields are joined by Chr(250), CenterX through
            ' PatternData are separated by Chr(252) instead, and each record ends with Chr(250)
            ' followed by Chr(255). A part with no fab rows stores an empty string.
            For drc = 0 To myFabData.DT.DefaultView.Count - 1
                mySB.Append(myFabData.DT.DefaultView(drc)("XLocation"))
                mySB.Append(Chr(250))
                mySB.Append(myFabData.DT.DefaultView(drc)("YLocation"))
                mySB.Append(Chr(250))
                mySB.Append(myFabData.DT.DefaultView(drc)("ZLocation"))
                mySB.Append(Chr(250))
                mySB.Append(myFabData.DT.DefaultView(drc)("FabLocation"))
                mySB.Append(Chr(250))
                mySB.Append(myFabData.DT.DefaultView(drc)("Tool"))
                mySB.Append(Chr(250))
                mySB.Append(myFabData.DT.DefaultView(drc)("ToolDia"))
                mySB.Append(Chr(250))
                mySB.Append(myFabData.DT.DefaultView(drc)("Depth"))
                mySB.Append(Chr(250))
                mySB.Append(myFabData.DT.DefaultView(drc)("MaxDepth"))
                mySB.Append(Chr(250))
                mySB.Append(myFabData.DT.DefaultView(drc)("MaterialHeight"))
                mySB.Append(Chr(250))
                mySB.Append(myFabData.DT.DefaultView(drc)("MaterialWidth"))
                mySB.Append(Chr(250))
                mySB.Append(myFabData.DT.DefaultView(drc)("TopIPlane"))
                mySB.Append(Chr(250))
                mySB.Append(myFabData.DT.DefaultView(drc)("FrontIPlane"))
                mySB.Append(Chr(250))
                mySB.Append(myFabData.DT.DefaultView(drc)("FabCode"))
                mySB.Append(Chr(250))
                mySB.Append(myFabData.DT.DefaultView(drc)("CenterX"))
                mySB.Append(Chr(252))
                mySB.Append(myFabData.DT.DefaultView(drc)("CenterY"))
                mySB.Append(Chr(252))
                mySB.Append(myFabData.DT.DefaultView(drc)("Width"))
                mySB.Append(Chr(252))
                mySB.Append(myFabData.DT.DefaultView(drc)("Height"))
                mySB.Append(Chr(252))
                mySB.Append(myFabData.DT.DefaultView(drc)("Diameter"))
                mySB.Append(Chr(252))
                mySB.Append(myFabData.DT.DefaultView(drc)("PatternData"))
                mySB.Append(Chr(250))
                mySB.Append(myFabData.DT.DefaultView(drc)("ActionDescriptor"))
                mySB.Append(Chr(250))
                mySB.Append(Chr(255))

            Next drc
            nRow("FabData") = mySB.ToString
            ' The row is added only after its FabData string is built; a line that leaves through
            ' ErrorEncountered never reaches the table.
            myCutList.DT.Rows.Add(nRow)

            myFabData.DT.DefaultView.RowFilter = ""
        Next i

        ' FabData is copied first, then Cutlist, and both must be in place before the UPDATE
        ' because it needs each CutList PKey and TempID pair. With no column mappings, SqlBulkCopy
        ' matches columns by position, and both tables were loaded by SELECT * from the same
        ' destination tables.
        Dim BC As SqlClient.SqlBulkCopy
        BC = New SqlClient.SqlBulkCopy(DataDB)
        BC.DestinationTableName = "[FabData]"
        BC.WriteToServer(myFabData.DT)
        BC.Close()

        BC = New SqlClient.SqlBulkCopy(DataDB)
        BC.DestinationTableName = "[Cutlist]"
        BC.WriteToServer(myCutList.DT)
        BC.Close()

        ' Replaces each fab row's GUID link with the real cut-list key, limited to this order's
        ' rows.
        ExecuteSQL("UPDATE FabData SET FabData.CutListID = CutList.PKey FROM FabData INNER JOIN CutList ON FabData.TempCutListID = CutList.TempID WHERE (FabData.OrderID = '" & lOrderID.ToString & "')", DataDB)

        ' Runs only after the cut-list links are set, so batching sees complete rows.
        SortIntoBatches(lOrderID, True)

        myOrders.Dispose()
        myOrders = Nothing

        myCutList.Dispose()
        myCutList = Nothing

        myFabData.Dispose()
        myFabData = Nothing

        myScanList.Dispose()
        myScanList = Nothing

        myExtTable.Dispose()
        myExtTable = Nothing
        ' Closing and clearing the rules connection here means the next merge reopens it from the
        ' start.
        If RSMultiDataDB IsNot Nothing Then
            RSMultiDataDB.Close()
            RSMultiDataDB.Dispose()
            RSMultiDataDB = Nothing
        End If
        frmProgress1.Close()

        ' The order list is reloaded so the new order appears.
        LoadOrders()
        bMerging = False
        Exit Function


' For a file-exists error, the old backup is deleted, the move is repeated, and Resume Next
' continues after the failing Move, so the merge carries on. The check matches on message text.
' Any other error closes the rules database and shows the message; rows already saved, such as the
' new order, stay in place.
ErrorHandler:
        Me.Enabled = True
        frmMain.Cursor = Cursors.Default
        If Err.Description.Contains("file exists") Or Err.Description.Contains("already exists") Then
            IO.File.Delete(NetAddress & "\MergeBak\" & pathName(pathName.Count - 1))
            IO.File.Move(sFilePath, NetAddress & "\MergeBak\" & pathName(pathName.Count - 1))
            Resume Next
        End If
        If RSMultiDataDB IsNot Nothing Then
            RSMultiDataDB.Close()
            RSMultiDataDB.Dispose()
            RSMultiDataDB = Nothing
        End If
        SafelyDisplayError(Err.Description, "")
        Exit Function

' Reached when AddFabData returns False; the message names the part and stick from the nRow being
' built.
ErrorEncountered:
        If RSMultiDataDB IsNot Nothing Then
            RSMultiDataDB.Close()
            RSMultiDataDB.Dispose()
            RSMultiDataDB = Nothing
        End If
        OPTMSG("ERROR: CIRCLE DIAMETER IS SMALLER THAN TOOL DIAMETER ON PART " & nRow("NAME") & " AND STICK ID " & nRow("STICKID"), False)
        If myOrders IsNot Nothing Then
            myOrders.Dispose()
            myOrders = Nothing
        End If
        If myCutList IsNot Nothing Then
            myCutList.Dispose()
            myCutList = Nothing
        End If
        If myFabData IsNot Nothing Then
            myFabData.Dispose()
            myFabData = Nothing
        End If
        If myExtTable IsNot Nothing Then
            myExtTable.Dispose()
            myExtTable = Nothing
        End If
        ' The ORDERS row was saved when the first line was read, so deleting by lOrderID removes
        ' it. The CUTLIST, FabData and ScanList deletes clear any rows stored under the same order
        ' id. The input file stays in MergeBak and is not moved back.
        ExecuteSQL("DELETE FROM ORDERS WHERE PKey = " & lOrderID, DataDB)
        ExecuteSQL("DELETE FROM CUTLIST WHERE OrderID = " & lOrderID.ToString, DataDB)
        ExecuteSQL("DELETE FROM FabData WHERE OrderID = " & lOrderID.ToString, DataDB)
        ExecuteSQL("DELETE FROM ScanList WHERE OrderID = " & lOrderID.ToString, DataDB)
        ' The merge button is enabled again here, and the cursor is reset, before leaving.
        btnMergeList.Enabled = True
        frmMain.Cursor = Cursors.Default
        Exit Function
        Resume
    End Function

End Class
