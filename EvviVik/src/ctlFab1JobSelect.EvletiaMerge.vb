' Lets the user start an order in one of two ways: an empty custom order named at a prompt, after
' which the cut list screen opens, or an import of a comma-separated text file into one new ORDERS
' row and one CUTLIST row per usable line. The import reads the whole file first and moves it into
' a MergeBak folder under NetAddress. It saves the order row as soon as the first usable line is
' seen, so its PKey can be stamped on every cut row. The cut rows are written together after the
' loop, then batched and the order list reloaded. Both paths share the DataDB connection, the
' FabRun state and the frmProgress1 form.
Partial Public Class ctlFab1JobSelect
    Inherits BaseUC

    ''' <summary>
    ''' Creates an empty custom order named by the user, then opens its cut list.
    ''' </summary>
    Private Sub btnCreateList_Click(sender As System.Object, e As System.EventArgs) Handles btnCreateList.Click
        ' Any error jumps to err_Renamed, which shows the message and turns the button back on; an
        ' order row saved before the failure stays in ORDERS.
        On Error GoTo err_Renamed
        bCreateCutlist = True

        ' The button stays disabled while the order is built, and both exit paths enable it again,
        ' so one click makes at most one order.
        btnCreateList.Enabled = False

        FabOnly = False
        Dim oSQL As DataCls
        Dim oSQLB As DataCls
        Dim OrderDR As DataRow

        ' The PKey = -1 filter is used to get an ORDERS table shape to add a single new row to.
        oSQL = New DataCls("SELECT * FROM ORDERS WHERE PKey = -1", DataDB, True, True, False)
        AddHandler oSQL.DA.RowUpdated, AddressOf OnRowUpdated_PKey

        oSQLB = New DataCls("SELECT * FROM CUTLIST WHERE PKey = -1", DataDB, True, True, False)
        AddHandler oSQLB.DA.RowUpdated, AddressOf OnRowUpdated_PKey


        ' The reply is not checked, so an empty answer or Cancel still saves an order, with an
        ' empty NAME.
        Dim OrderName As String = InputBox("ORDER NAME: ")

        OrderDR = oSQL.DT.NewRow
        OrderDR("NAME") = OrderName
        OrderDR("LoadDate") = Now.ToString
        OrderDR("IsCustom") = True
        oSQL.DT.Rows.Add(OrderDR)
        ' The row must be written before PKey is read below, because the key is read back from
        ' this same row after the save.
        oSQL.UpdateTable()


        ' Rows(0) is the row just added, as the table held only that row.
        FabRun.OrderID = NullCheckLong(oSQL.DT.Rows(0)("PKey"))
        FabRun.OrderName = NullCheckStr(oSQL.DT.Rows(0)("NAME"))


        FabRun.IsCustom = True

        ShowScreen(ShowScreenTypes.Fab2CutList, True, False, True)

        btnCreateList.Enabled = True

        Exit Sub
err_Renamed:
        SafelyDisplayError(Err.Description, "")
        btnCreateList.Enabled = True
    End Sub

    ''' <summary>
    ''' Returns True after a full import, False after an error is shown, and Nothing when the file
    ''' dialog is cancelled, since Exit Function leaves the Object result unset.
    ''' </summary>
    Private Function EvletiaMerge(Optional sFilePath As String = "") As Object
        On Error GoTo err_Renamed
        Dim aImportOrder() As String
        Dim aImportLength As Single
        Dim aImportLine() As String
        Dim oSQL As DataCls
        Dim oSQLB As DataCls
        Dim oSQLF As DataCls
        Dim oSQLS As DataCls
        Dim oExtrView As DataView
        Dim OrderDR As DataRow
        Dim CutDR As DataRow
        Dim LegacyImportText As String = ""
        Dim ord As Long
        Dim sSQL As String = ""
        Dim dImportDepth As Single
        Dim dImportHeight As Single
        Dim sPartName As String
        Dim iExtrIndex As Integer
        Dim nfDepth As Single
        Dim nfHeight As Single
        Dim sOrderName As String = ""
        Dim sVtn As String = ""
        Dim asFile() As String
        Dim sShortFileName As String
        Dim sBinLocation As String = ""
        Dim sStickID As String = ""
        Dim iStickCounter As Integer = 0
        Dim iProgressStep As Integer

        ' Zero-based field positions in each comma-separated line; the project name and stick
        ' number share position 4, and only the project name is read below.
        Dim iPartName_Evletia As Integer = 0
        Dim iFinish_Evletia As Integer = 1
        Dim iWindowLength_Evletia As Integer = 2
        Dim iQuantity_Evletia As Integer = 3

        Dim iProjectName_Evletia As Integer = 4
        Dim iStickNo_Evletia As Integer = 4
        Dim iBody_Evletia As Integer = 5
        Dim iBinLocation_Evletia As Integer = 6
        Dim iItemReturnReasonCode_Evletia As Integer = 7
        Dim iSashPunchLocation_Evletia As Integer = 8

        Dim iWindowHeight_Evletia As Integer = 10
        Dim iWindowWidth_Evletia As Integer = 11
        Dim iVentCode_Evletia As Integer = 12
        Dim iProductLineCode_Evletia As Integer = 13
        Dim iItemDescription_Evletia As Integer = 14
        Dim iBalance_Evletia As Integer = 15

        Dim iQA_Evletia As Integer = 17
        Dim iLockSetting_Evletia As Integer = 18
        Dim iPartRouting_Evletia As Integer = 20
        Dim iRenrefenLength_Evletia As Integer = 22

        Dim iDrillLocation1_Evletia As Integer = 24
        Dim iDrillLocation2_Evletia As Integer = 25
        Dim iDrillLocation3_Evletia As Integer = 26
        Dim iDrillLocation4_Evletia As Integer = 27

        Dim dlgLoadOrder As New OpenFileDialog


        ' With no path given, the user picks the file in a dialog that opens in NetAddress; a
        ' given path is read directly.
        If sFilePath = "" Then
            dlgLoadOrder.InitialDirectory = NetAddress
            If dlgLoadOrder.ShowDialog() = DialogResult.OK Then
                frmMain.Cursor = Cursors.WaitCursor
                My.Application.DoEvents()
                LegacyImportText = My.Computer.FileSystem.ReadAllText(dlgLoadOrder.FileName, System.Text.Encoding.Default)
                Dim fileExtn As String = dlgLoadOrder.FileName.Substring(dlgLoadOrder.FileName.Length - 4, 4)
                sFilePath = dlgLoadOrder.FileName
                asFile = dlgLoadOrder.FileName.Split("\"c)
                sShortFileName = asFile(asFile.Count - 1)
                ' The order name is the file name minus its last four characters, e.g.
                ' "\\srv\in\JOB12.csv" gives "JOB12"; a name shorter than four characters makes
                ' Substring fail and reach the error handler.
                sShortFileName = sShortFileName.Substring(0, sShortFileName.Length - 4)
                sOrderName = sShortFileName

            Else
                Exit Function
            End If
        Else
            LegacyImportText = My.Computer.FileSystem.ReadAllText(sFilePath, System.Text.Encoding.Default)
            asFile = sFilePath.Split("\"c)
            sShortFileName = asFile(asFile.Count - 1)
            sShortFileName = sShortFileName.Substring(0, sShortFileName.Length - 4)
            sOrderName = sShortFileName
        End If


        'Here we are starting to move the files to a backup file so we aren't trying to reimport the same files 
        If My.Computer.FileSystem.DirectoryExists(NetAddress & "\MergeBak\") Then
            ' The file leaves the input folder before any parsing, so a later failure still leaves
            ' it in MergeBak; if a same-named backup exists, the handler replaces it and resumes
            ' here.
            System.IO.File.Move(sFilePath, NetAddress & "\MergeBak\" & asFile(asFile.Count - 1))
        Else
            My.Computer.FileSystem.CreateDirectory(NetAddress & "\MergeBak\")
            System.IO.File.Move(sFilePath, NetAddress & "\MergeBak\" & asFile(asFile.Count - 1))
        End If


        oSQL = New DataCls("SELECT * FROM ORDERS WHERE PKey = -1", DataDB, True, True, False)
        AddHandler oSQL.DA.RowUpdated, AddressOf OnRowUpdated_PKey
        oSQL.DT.DefaultView.Sort = "NAME"
        oSQLB = New DataCls("SELECT * FROM CUTLIST WHERE PKey = -1", DataDB, True, True, False)
        oSQLF = New DataCls("SELECT * FROM FabData WHERE PKey = -1", DataDB, True, True, False)
        oSQLS = New DataCls("SELECT * FROM ScanList WHERE PKey = -1", DataDB, True, True, False)

        ' Sorting on PART_NAME is what lets oExtrView.Find below search by part name.
        oExtrView = GetDataView("SELECT * FROM EXTRUSION", DataDB, "", True)
        oExtrView.Sort = "PART_NAME"

        ' Lines are split only on CR LF pairs.
        aImportOrder = Split(LegacyImportText, Chr(13) + Chr(10))
        ord = 0

        'create label to say importing
        frmProgress1 = New frmProgress
        frmProgress1.UseTimer = False
        frmProgress1.ProgressBar1.Style = ProgressBarStyle.Continuous
        ' The maximum is the last line index, matching the loop's range, so Value never goes past
        ' it.
        frmProgress1.ProgressBar1.Maximum = aImportOrder.Count - 1

        frmProgress1.lblMessageLabel.Text = "MERGING " & sOrderName & "..."

        frmProgress1.StartPosition = FormStartPosition.CenterScreen
        frmProgress1.ShowInTaskbar = False
        frmProgress1.Show(frmMain)
        frmProgress1.BringToFront()
        frmProgress1.Refresh()
        My.Application.DoEvents()
        'For each Line in text file

        For iProgressStep = 0 To aImportOrder.Count - 1

            'update status label
            frmProgress1.ProgressBar1.Value = iProgressStep
            frmProgress1.ProgressBar1.Refresh()

            'Skip any lines with empty data
            If aImportOrder(iProgressStep).Trim = "" Then Continue For

            ' CurIteration is set on the frmProgress class, not on the frmProgress1 instance.
            frmProgress.CurIteration = iProgressStep

            aImportLine = Split(aImportOrder(iProgressStep), ",")


            ' Lines with fewer than five fields are skipped, as positions 1 to 4 are read without
            ' a bounds check.
            If aImportLine.Count < 5 Then Continue For
            'Create Order if it does not yet exist
            Dim sMachine As Integer = 0
            ' The order is created once, at the first usable line; ord then holds its key for
            ' every later cut row.
            If ord = 0 Then
                OrderDR = oSQL.DT.NewRow
                Dim oView = GetDataView("SELECT * FROM Orders WHERE NAME = '" & sOrderName.Replace("'", "''") & "'", DataDB, "", True)
                If oView.Count > 0 Then
                    Dim Message As String = "AN ORDER BY THIS NAME ALREADY EXISTS, WOULD YOU LIKE TO CHANGE THE ORDER NAME?"
                    ' Declining keeps the existing name, and a new name entered here is not
                    ' checked again, so two orders can share a name.
                    If OptYesNo(Message, False) Then
                        sOrderName = InputBox("NEW ORDER NAME", "CHANGE ORDER NAME", sOrderName)
                    End If
                End If
                oView.Dispose()
                oView = Nothing
                OrderDR("NAME") = sOrderName
                OrderDR("LoadDate") = Now.ToString
                OrderDR("MACHINE") = sMachine
                oSQL.DT.Rows.Add(OrderDR)
                oSQL.UpdateTable()
                ' The key is read from the row after UpdateTable, with the RowUpdated handler
                ' attached to oSQL.
                ord = NullCheckLong(OrderDR("PKey"))
            End If

            'Create a new CutList entry
            CutDR = oSQLB.DT.NewRow
            CutDR("OrderID") = ord

            'Get part name from LegacyImportText
            sPartName = aImportLine(iPartName_Evletia)

            ' Names over 50 characters are cut to the first 49 and trimmed; dots are removed after
            ' that, so the name can end up shorter still.
            If sPartName.Length > 50 Then
                sPartName = sPartName.Substring(0, 49).Trim
            End If

            sPartName = sPartName.Replace(".", "")

            If sPartName = "" Then sPartName = "PART"

            CutDR("NAME") = sPartName


            'Finish
            If aImportLine(iFinish_Evletia).Trim = "" Then aImportLine(iFinish_Evletia) = "NONE"
            CutDR("FINISH") = aImportLine(iFinish_Evletia)
            'Quantity
            CutDR("QTY") = CInt(Val(aImportLine(iQuantity_Evletia)))
            CutDR("QTY_CUT") = 0
            CutDR("QtyUsed") = 0

            'Length
            Dim nCutLength As Single = Math.Round(Val(aImportLine(iWindowLength_Evletia)), 4)
            CutDR("LENGTH") = nCutLength
            CutDR("REMARKS") = ""


            'Bin
            If iBinLocation_Evletia > -1 AndAlso aImportLine.Count - 1 >= iBinLocation_Evletia Then
                sBinLocation = aImportLine(iBinLocation_Evletia).Trim
                CutDR("BIN_INFO") = sBinLocation
            End If

            'ProjectName
            CutDR("PROJECTNAME") = aImportLine(iProjectName_Evletia)

            ' The window, tooling and drill fields are read only for lines with more than ten
            ' fields; fields 20 and 22 are each checked on their own.
            If aImportLine.Count > 10 Then
                CutDR("WindowHeight") = aImportLine(iWindowHeight_Evletia)
                CutDR("WindowWidth") = aImportLine(iWindowWidth_Evletia)
                CutDR("ToolingCode") = aImportLine(iVentCode_Evletia)
                CutDR("ProductLine") = aImportLine(iProductLineCode_Evletia)
                CutDR("PartDescription") = aImportLine(iItemDescription_Evletia)
                CutDR("LockSetting") = aImportLine(iLockSetting_Evletia)
                CutDR("Balance") = aImportLine(iBalance_Evletia)
                CutDR("QASetting1") = aImportLine(iQA_Evletia)

                CutDR("DrillLocation1A") = aImportLine(iDrillLocation1_Evletia)
                CutDR("DrillLocation2A") = aImportLine(iDrillLocation2_Evletia)
                CutDR("DrillLocation3A") = aImportLine(iDrillLocation3_Evletia)
                CutDR("DrillLocation4A") = aImportLine(iDrillLocation4_Evletia)

                If aImportLine.Count - 1 >= iRenrefenLength_Evletia Then
                    CutDR("QASetting2") = aImportLine(iRenrefenLength_Evletia)
                End If
                If aImportLine.Count - 1 >= iPartRouting_Evletia Then
                    CutDR("PartRouting") = aImportLine(iPartRouting_Evletia)
                End If
            End If

            ' Find returns -1 when no EXTRUSION row matches the cleaned name exactly; depth and
            ' height then stay 0.
            iExtrIndex = oExtrView.Find(sPartName)
            If iExtrIndex = -1 Then
                nfDepth = 0
                nfHeight = 0
            Else
                nfDepth = NullCheckSingle(oExtrView(iExtrIndex)("Depth"))
                nfHeight = NullCheckSingle(oExtrView(iExtrIndex)("Height"))
            End If

            ' Both start at 0 for each line, so the part's depth and height come from the
            ' EXTRUSION match, or stay 0 when there is none.
            dImportHeight = 0
            dImportDepth = 0

            If dImportHeight = 0 Then
                If nfHeight <> 0 Then dImportHeight = nfHeight
            Else
                If nfHeight = 0 Then
                    sSQL = "UPDATE EXTRUSION SET HEIGHT = " & dImportHeight & " WHERE PART_NAME = '" & sPartName.Replace("'", "''") & "'"
                    ExecuteSQL(sSQL, DataDB)
                End If
            End If

            If dImportDepth = 0 Then
                If nfDepth <> 0 Then dImportDepth = nfDepth
            Else
                If nfDepth = 0 Then
                    sSQL = "UPDATE EXTRUSION SET DEPTH = " & dImportDepth & " WHERE PART_NAME = '" & sPartName.Replace("'", "''") & "'"
                    ExecuteSQL(sSQL, DataDB)
                End If
            End If

            CutDR("PartDepth") = dImportDepth
            CutDR("PartHeight") = dImportHeight

            'Angles
            CutDR("LeadAngle") = 90
            CutDR("TrailAngle") = 90

            'cut length
            aImportLength = nCutLength
            aImportLength = CSng(Math.Round(aImportLength, 4))
            CutDR("CutLength") = aImportLength

            'Stick IDs
            CutDR("StickID") = iStickCounter
            iStickCounter = iStickCounter + 1

            'Set Remarks
            Dim sRemark As String = ""

            'appending other information not displayed
            sRemark = "99|" & CutDR("Batch") & "|"
            sRemark = sRemark & "FabStr" & "|" 'sequence is a placeholder
            sRemark = sRemark & CutDR("WindowWidth") & "|"
            sRemark = sRemark & CutDR("WindowHeight") & "|"
            sRemark = sRemark & CutDR("ToolingCode") & "|"
            sRemark = sRemark & CutDR("ProductLine") & "|"
            sRemark = sRemark & CutDR("PartDescription") & "|"


            sRemark = sRemark & "Punch Location" & "|"
            sRemark = sRemark & CutDR("Balance") & "|"
            sRemark = sRemark & CutDR("QASetting1") & "|"
            sRemark = sRemark & "Renrefen Length" & "|"

            sRemark = sRemark & CutDR("ReinforcementCode") & "|"
            sRemark = sRemark & CutDR("Balance") & "|"
            sRemark = sRemark & "Intermediate Jamb Dim" & "|"
            sRemark = sRemark & CutDR("PartRouting") & "|"
            sRemark = sRemark & CutDR("Balance") & "|"
            ' Field 21 is appended only when the line has it.
            If aImportLine.Count > 21 Then
                sRemark = sRemark & aImportLine(21) & "|"
            End If


            'Put remarks into record
            CutDR("Remarks") = sRemark


            ' Rows are only added in memory here; all cut rows are written by the single
            ' UpdateTable after the loop.
            oSQLB.DT.Rows.Add(CutDR)

        Next iProgressStep


        ' A failure during the loop leaves the order saved without cut rows, since this save has
        ' not run yet.
        oSQLB.UpdateTable()

        ' Batching runs after the cut rows are written, using the new order's key.
        Call SortIntoBatches(ord, True)

        'Clean up
        oSQL.Dispose()
        oSQL = Nothing
        oSQLB.Dispose()
        oSQLB = Nothing
        oSQLF.Dispose()
        oSQLF = Nothing
        oSQLS.Dispose()
        oSQLS = Nothing
        oExtrView.Dispose()
        oExtrView = Nothing

        frmProgress1.Close()

        LoadOrders()


        Return True

Exit Function
err_Renamed:
        ' The handler first restores the form and the cursor.
        Me.Enabled = True
        frmMain.Cursor = Cursors.Default
        ' A matching message means the backup file already exists; it is deleted and the move is
        ' retried.
        If Err.Description.Contains("file exists") Or Err.Description.Contains("already exists") Then
            'there is already that file in the backup folder so we need to delete the current file in the backup folder and try to save again 
            System.IO.File.Delete(NetAddress & "\MergeBak\" & asFile(asFile.Count - 1))    'delete the file in the folder
            System.IO.File.Move(sFilePath, NetAddress & "\MergeBak\" & asFile(asFile.Count - 1))    'move and replace the file that already exists 
            ' Resume Next continues after the statement that failed, so the import goes on; an
            ' error raised inside this handler is not caught here and passes to the caller.
            Resume Next
        End If
        SafelyDisplayError(Err.Description, "")
        ' Every other error is shown to the user, and the caller gets False.
        Return False
    End Function

End Class
