''' <summary>
''' Keeps this machine in step with the shared RSMultiDataDB database: it registers the machine
''' under a persistent UMID and removes local cut-list rows for orders listed there as cancelled.
''' ConnectToPrideLix opens the shared connection and stops retrying after a failure; the other two
''' routines call it first and then do nothing if RSMultiDataDB is still Nothing. A UMID missing
''' from the local SystemSettings row is generated as a new GUID and saved before shared tables are
''' filtered by it. CheckForCancelledOrders calls AddMachineInfo, so the machine row is written
''' before cancellation counts are recorded.
''' </summary>
Module modPrideLixFunctions

    Public Sub CheckForCancelledOrders()
        On Error GoTo err_Renamed
        Dim dcCancelledDetails As DataCls
        Dim sCancelledOrders As DataView
        Dim drv As DataRowView
        Dim dr As DataRow
        Dim iRow As Integer
        Dim dvData As DataView
        Dim iCount As Integer
        Dim i As Integer

        ConnectToPrideLix()

        AddMachineInfo()

        ' The SystemSettings row for this machine number must exist; a new GUID is stored only
        ' when that row's UMID column is empty.
        If UMID = "" Then
            Dim ds As New DataCls("SELECT * FROM SystemSettings WHERE MachineNumber = " & CInt(RhinoVersion), DataDB, True, True, True)
            If NullCheckStr(ds.DT.Rows(0).Item("UMID")) = "" Then
                Dim UMIDguid As Guid = Guid.NewGuid
                UMID = UMIDguid.ToString
                ds.DT.Rows(0).Item("UMID") = UMIDguid
                ds.UpdateTable()
            End If
        End If

        ' Without a shared connection nothing is recorded or deleted.
        If RSMultiDataDB Is Nothing Then Exit Sub

        sCancelledOrders = GetDataView("SELECT * FROM RhinoCancelledOrders", RSMultiDataDB, "", True)

        dcCancelledDetails = New DataCls("SELECT * FROM RhinoCancelledOrdersDetails" & " WHERE UMID = '" & Replace(UMID, "'", "''") & "'", RSMultiDataDB, True, True, True)
        ' Sorting by OrderName is what lets DefaultView.Find look up a detail row by order name
        ' below.
        dcCancelledDetails.DT.DefaultView.Sort = "OrderName"

        ' The whole local cut list is loaded once; counts come from this snapshot, which the
        ' DELETE statements below do not refresh.
        dvData = GetDataView("SELECT * FROM Cutlist", DataDB, "", True)
        iRow = -1

        For i = 0 To sCancelledOrders.Count - 1
            ' Matches any ProjectName starting with the cancelled order name, the same prefix rule
            ' the DELETE uses.
            dvData.RowFilter = "ProjectName LIKE '" & sCancelledOrders(i)("OrderName") & "%'"
            iCount = dvData.Count
            If dcCancelledDetails.DT.Rows.Count > 0 AndAlso dcCancelledDetails.DT.DefaultView.Find(sCancelledOrders(i)("OrderName")) <> -1 Then
                ' An order already recorded for this UMID is skipped, DELETE included, when no
                ' local rows match; otherwise its RecordsDeleted grows, so 5 earlier plus 3 now
                ' gives 8.
                If iCount = 0 Then Continue For
                iRow = dcCancelledDetails.DT.DefaultView.Find(sCancelledOrders(i)("OrderName"))
                drv = dcCancelledDetails.DT.DefaultView(iRow)
                drv("CancelledID") = sCancelledOrders(i)("ID")
                drv("OrderName") = sCancelledOrders(i)("OrderName")
                drv("MachineIdentifier") = MachineIdentifier
                drv("RecordsDeleted") += iCount
                drv("UMID") = UMID
            Else
                ' An order seen for the first time gets a detail row even when iCount is 0.
                dr = dcCancelledDetails.DT.NewRow
                dr.Item("CancelledID") = sCancelledOrders(i)("ID")
                dr.Item("OrderName") = sCancelledOrders(i)("OrderName")
                dr.Item("MachineIdentifier") = MachineIdentifier
                dr.Item("RecordsDeleted") = iCount
                dr.Item("UMID") = UMID
                dcCancelledDetails.DT.Rows.Add(dr)
            End If
            ' Each order's tally is saved before its local rows are deleted.
            dcCancelledDetails.UpdateTable()
            ExecuteSQL("DELETE FROM Cutlist " & "WHERE ProjectName LIKE '" & Replace(NullCheckStr(sCancelledOrders(i)("OrderName")), "'", "''") & "%'", DataDB)
        Next

        Exit Sub
err_Renamed:
        SafelyDisplayError(Err.Description, "")
    End Sub

    Public Sub AddMachineInfo()

        On Error GoTo Err_Renamed

        Dim dcRhinoMachines As DataCls
        Dim drRhinoMachine As DataRow

        ConnectToPrideLix()

        If UMID = "" Then
            Dim ds As New DataCls("SELECT * FROM SystemSettings WHERE MachineNumber = " & CInt(RhinoVersion), DataDB, True, True, True)
            If NullCheckStr(ds.DT.Rows(0).Item("UMID")) = "" Then
                Dim UMIDguid As Guid = Guid.NewGuid
                UMID = UMIDguid.ToString
                ds.DT.Rows(0).Item("UMID") = UMIDguid
                ds.UpdateTable()
            End If
        End If

        If RSMultiDataDB Is Nothing Then
            Exit Sub
        Else
            dcRhinoMachines = New DataCls("SELECT * FROM RhinoMachines" & " WHERE UMID = '" & Replace(UMID, "'", "''") & "'", RSMultiDataDB, True, True, True)
        End If

        ' Updates the RhinoMachines row for this UMID or adds one; both branches write the same
        ' fields.
        If dcRhinoMachines.DT.Rows.Count > 0 Then

            drRhinoMachine = dcRhinoMachines.DT.Rows(0)

            drRhinoMachine.Item("UMID") = UMID
            drRhinoMachine.Item("MachineIdentifier") = MachineIdentifier
            drRhinoMachine.Item("MachineType") = RhinoVersion.ToString
            ' LeftRight records feed direction, 'Left' when feeding left to right.
            If FEED_LEFT_TO_RIGHT Then
                drRhinoMachine.Item("LeftRight") = "Left"
            Else
                drRhinoMachine.Item("LeftRight") = "Right"
            End If
            ' Stores the running application's version.
            drRhinoMachine.Item("RhinoFabVersion") = My.Application.Info.Version.ToString
        Else
            drRhinoMachine = dcRhinoMachines.DT.NewRow
            drRhinoMachine.Item("UMID") = UMID
            drRhinoMachine.Item("MachineIdentifier") = MachineIdentifier
            drRhinoMachine.Item("MachineType") = RhinoVersion.ToString
            If FEED_LEFT_TO_RIGHT Then
                drRhinoMachine.Item("LeftRight") = "Left"
            Else
                drRhinoMachine.Item("LeftRight") = "Right"
            End If
            drRhinoMachine.Item("RhinoFabVersion") = My.Application.Info.Version.ToString
            dcRhinoMachines.DT.Rows.Add(drRhinoMachine)
        End If

        dcRhinoMachines.UpdateTable()

        Exit Sub


Err_Renamed:
        SafelyDisplayError(Err.Description, "")

    End Sub

    ''' <summary>
    ''' Has no error handler of its own, so a runtime error here passes to the calling routine's
    ''' handler.
    ''' </summary>
    Public Sub ConnectToPrideLix()
        Dim sMsgStr As String

        ' bRSNetwork selects a network server reached with user and password; otherwise a local
        ' database file at RSMultiDBLocation is attached through a user instance.
        If bRSNetwork Then
            If sPrideLixServer = "" Then Exit Sub
            ' A connection is tried only while none is open and bRSAttemptConnect is true; a
            ' failure shows one message and clears the flag, so later calls return at once and
            ' only the local database is used.
            If RSMultiDataDB Is Nothing And bRSAttemptConnect Then
                If Not OpenDatabase(RSMultiDataDB, "Data Source=SQLOLEDB.1;Password=" & sPrideLixPassword & ";Persist Security Info=True;User ID=" & sPrideLixUser & ";Initial Catalog=Multi\Multi_Data;Data Source=" & sPrideLixServer) Then
                    sMsgStr = "UNABLE TO CONNECT TO PRIDELIX, " &
                        "ONLY LOCAL DATABASE WILL BE USED"
                    Call OPTMSG(sMsgStr, False)
                    bRSAttemptConnect = False
                    RSMultiDataDB = Nothing
                Else
                    bRSAttemptConnect = True
                End If
            End If
        Else
            If RSMultiDBLocation Is Nothing Then Exit Sub
            ' Follows the same one-attempt rule as the network branch.
            If RSMultiDataDB Is Nothing And bRSAttemptConnect Then
                If Not OpenDatabase(RSMultiDataDB, "Data Source=.\SQLEXPRESS2014;AttachDbFilename=" & RSMultiDBLocation & ";Integrated Security=True;Connect Timeout=30;User Instance=True") Then
                    sMsgStr = "UNABLE TO CONNECT TO PRIDELIX, " &
                        "ONLY LOCAL DATABASE WILL BE USED"
                    Call OPTMSG(sMsgStr, False)
                    bRSAttemptConnect = False
                    RSMultiDataDB = Nothing
                Else
                    bRSAttemptConnect = True
                End If
            End If
        End If

    End Sub
End Module
