' Shared machine-side helpers: operator prompts through modal forms, two geometric checks on tool
' placement, clearing the photo eyes before motion, a duration formatter, and motion and fab
' logging to SQL Server. Motion logging runs in three steps. MotionLogDataView sends each move to
' a writer chosen by the calling thread's name, which fills one of five DataViews. SaveMotionLog
' merges those views into the main one, bulk-copies it through AddDataviewRecordsToDatabase,
' releases the views and prunes old rows. Most routines trap errors with On Error, show them
' through SafelyDisplayError and return whatever value was set so far.
Option Explicit On
Imports System.Data.SqlClient
Imports YaskawaControls
Imports System.Threading
Imports System.Data

Partial Module TPSUTIL

    ''' <summary>
    ''' Shows the conveyor message form modally with strMSG as its label and returns the form's
    ''' returnStr once the dialog closes. strMSG is never changed despite ByRef, and on error the
    ''' result is Nothing.
    ''' </summary>
    Function AutoLoaderChk(ByRef strMSG As String) As String
        On Error GoTo Err_
        frmConveyorMSG.lblMessageLabel.Text = strMSG
        frmConveyorMSG.ShowDialog()
        AutoLoaderChk = frmConveyorMSG.returnStr
        Exit Function
Err_:
        SafelyDisplayError(Err.Description, "")
        Exit Function
        Resume
    End Function

    ''' <summary>
    ''' Returns False when two tools would collide and True when they are clear. The limit is half
    ''' the sum of both diameters, which is the sum of the radii, tested on each axis separately, so
    ''' the test is a square box and not a circle. Example: diameters 0.5 and 0.25 give a limit of
    ''' 0.375; points (1, 1) and (1.3, 1.2) differ by 0.3 and 0.2, both under 0.375, so the result
    ''' is False, while a 0.4 gap on X gives True.
    ''' </summary>
    Public Function CollisionChecker(X1 As Single, Y1 As Single, X2 As Single, Y2 As Single, DrillDia1 As Single, DrillDia2 As Single) As Boolean
        On Error GoTo Err_

        Dim workDia As Double

        workDia = (DrillDia1 + DrillDia2) / 2.0F 'Average of the two tool diameters.

        If Math.Abs(X1 - X2) < workDia And Math.Abs(Y1 - Y2) < workDia Then
            Return False 'Collision
        Else
            Return True
        End If
        CollisionChecker = True
        Exit Function
Err_:
        SafelyDisplayError(Err.Description, "")
        Exit Function
        Resume
    End Function

    ''' <summary>
    ''' Returns True when the hole can be drilled from FabLocation and False when it cannot ("Then
    ''' flip"). The drill's cutting length comes from dvDrillInfo when the caller passes a non-empty
    ''' view, otherwise from a DrillLib query. A tool that isn't found shows a message and returns
    ''' False. An unrecognised FabLocation skips every check and returns True.
    ''' </summary>
    Public Function CollisionChecker2(FabLocation As String, Location As Single, PartHeight As Single, PartDepth As Single, DrillDepth As Single, ToolName As String, iPlane As Single, Optional dvDrillInfo As DataView = Nothing) As Boolean
        On Error GoTo Err_

        Dim bhasInfo As Boolean
        Dim dDrillLen As Single
        Dim idx As Integer
        Dim FabCutLen As Single
        Dim msg As String

        If dvDrillInfo IsNot Nothing AndAlso dvDrillInfo.Count > 0 Then bhasInfo = True

        If bhasInfo Then
            'First determine the cutting length of the current drill bit.
            dvDrillInfo.Sort = "DrillName"
            ' Find returns -1 when no row has this DrillName. If the name appears more than once,
            ' only one matching row is used.
            idx = dvDrillInfo.Find(ToolName)
            If idx > -1 Then
                dDrillLen = dvDrillInfo.Item(idx)("DrillLen")
            Else
                msg = ToolName & " DOES NOT EXIST IN THE TOOL LIBRARY"
                OPTMSG(msg, False)
                Return False
            End If
        Else
            ' Single quotes in the tool name are doubled so that the name stays one SQL string
            ' literal. The query returns only rows for this tool, so zero rows means it is not in
            ' the library.
            dvDrillInfo = GetDataView("SELECT * FROM DrillLib WHERE DrillName = '" & Replace(ToolName, "'", "''") & "'", DataDB, "", True)
            dvDrillInfo.Sort = "DrillName"
            If dvDrillInfo.Count > 0 Then
                idx = dvDrillInfo.Find(ToolName)
                If idx > -1 Then
                    dDrillLen = dvDrillInfo.Item(idx)("DrillLen")
                Else
                    msg = ToolName & " DOES NOT EXIST IN THE TOOL LIBRARY"
                    OPTMSG(msg, False)
                    Return False
                End If
            Else
                msg = ToolName & " DOES NOT EXIST IN THE TOOL LIBRARY"
                OPTMSG(msg, False)
                Return False
            End If
        End If

        ' TOP and FRONT measure against part height or depth. Example for TOP: PartHeight 3,
        ' iPlane 1 and Location 3.5 pass the plane test because 3.5 is not below 2. FabCutLen is
        ' 0.5, so with DrillDepth 2 and DrillLen 1.5 the remaining 1.5 reaches the cutting length
        ' and the result is False.
        Select Case FabLocation
            Case "TOP"
                FabCutLen = Location - PartHeight
                If Location < CDec(PartHeight - iPlane) Then Return False
                ' A cutting length of zero or less skips the depth test, so only the plane test
                ' applies.
                If dDrillLen > 0 Then
                    If DrillDepth - FabCutLen >= dDrillLen Then
                        Return False 'Then flip.
                    End If
                End If
            Case "FRONT"
                FabCutLen = Location - PartDepth
                If Location < PartDepth - iPlane Then Return False
                If dDrillLen > 0 Then
                    If DrillDepth - FabCutLen >= dDrillLen Then
                        Return False 'Then flip.
                    End If
                End If
            ' BOTTOM and BACK reject only a Location beyond iPlane. They have no cutting-length
            ' test.
            Case "BOTTOM", "BACK"
                FabCutLen = Location
                If Location > CDec(iPlane) Then Return False
        End Select

        CollisionChecker2 = True
        Exit Function
Err_:
        SafelyDisplayError(Err.Description, "")
        Exit Function
        Resume
    End Function

    ''' <summary>
    ''' For each photo eye, re-reads the eye while it is blocked and asks the operator to clear it.
    ''' A reply of "NO" stops checking that eye; any other reply reads the eye again. Machines with
    ''' drills check the fab eyes before the saw eyes.
    ''' </summary>
    Public Sub ClearAllEyes()
        On Error GoTo Err_

        'If Rhino pusher or stop, just exit
        If RhinoVersion = RV.vRhinoPusher_1 Or RhinoVersion = RV.vRhinoStop_1 Or RhinoVersion = RV.vRhinoStop_2 Or RhinoVersion = RV.vRhinoPusher_2 Then
            ' Rhino pusher and stop models skip all eye checks.
            Exit Sub
        End If

        If Not bHasDrills Then
            ' The infeed eye is read once and the code waits a quarter second before the loop
            ' reads it again.
            SawEyeIN()
            Wait(0.25)

            Do While SawEyeIN()
                With frmOPTMSG
                    .btnAffirmative.Visible = True
                    .btnAffirmative.Text = "RETRY"
                    .btnNegative.Visible = True
                    .btnNegative.Text = "SKIP"
                    .lblMessageLabel.Text = "CLEAR INFEED EYE TO CONTINUE"
                End With
                frmOPTMSG.ShowDialog(frmMain)
                ' ReturnKeyStr is the shared reply left by frmOPTMSG after the dialog closes.
                If ReturnKeyStr = "NO" Then Exit Do
            Loop

            Do While SawEyeOUT()
                With frmOPTMSG
                    .btnAffirmative.Visible = True
                    .btnAffirmative.Text = "RETRY"
                    .btnNegative.Visible = True
                    .btnNegative.Text = "SKIP"
                    .lblMessageLabel.Text = "CLEAR OUTFEED EYE TO CONTINUE"
                End With
                frmOPTMSG.ShowDialog(frmMain)
                If ReturnKeyStr = "NO" Then Exit Sub
            Loop
        Else
            Do While FabEyeIN()
                With frmOPTMSG
                    .btnAffirmative.Visible = True
                    .btnAffirmative.Text = "RETRY"
                    .btnNegative.Visible = True
                    .btnNegative.Text = "SKIP"
                    .lblMessageLabel.Text = "CLEAR FAB EYE IN TO CONTINUE"
                End With
                frmOPTMSG.ShowDialog(frmMain)
                If ReturnKeyStr = "NO" Then Exit Do
            Loop

            ' Is600 machines do not check the fab outfeed eye.
            If Not Is600 Then
                Do While FabEyeOUT()
                    With frmOPTMSG
                        .btnAffirmative.Visible = True
                        .btnAffirmative.Text = "RETRY"
                        .btnNegative.Visible = True
                        .btnNegative.Text = "SKIP"
                        .lblMessageLabel.Text = "CLEAR FAB EYE OUT TO CONTINUE"
                    End With
                    frmOPTMSG.ShowDialog(frmMain)
                    If ReturnKeyStr = "NO" Then Exit Do
                Loop
            End If

            Do While SawEyeIN()
                With frmOPTMSG
                    .btnAffirmative.Visible = True
                    .btnAffirmative.Text = "RETRY"
                    .btnNegative.Visible = True
                    .btnNegative.Text = "SKIP"
                    .lblMessageLabel.Text = "CLEAR SAW EYE IN TO CONTINUE"
                End With
                frmOPTMSG.ShowDialog(frmMain)
                If ReturnKeyStr = "NO" Then Exit Do
            Loop

            Do While SawEyeOUT()
                With frmOPTMSG
                    .btnAffirmative.Visible = True
                    .btnAffirmative.Text = "RETRY"
                    .btnNegative.Visible = True
                    .btnNegative.Text = "SKIP"
                    .lblMessageLabel.Text = "CLEAR SAW EYE OUT TO CONTINUE"
                End With
                frmOPTMSG.ShowDialog(frmMain)
                If ReturnKeyStr = "NO" Then Exit Sub
            Loop
        End If
        Exit Sub
Err_:
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume
    End Sub

    ''' <summary>
    ''' Formats a duration in one of three styles. Examples: 45 gives "45 seconds", 125 gives "2
    ''' minutes and 5 seconds", and 3725 gives "1 HOURS, 2 MINUTES and 5 SECONDS". Negative input
    ''' falls into the first branch, so -5 gives "-5 seconds".
    ''' </summary>
    Public Function SecondsToString(seconds As Integer) As String
        On Error GoTo Err_

        Dim tHours As Integer
        Dim tMinutes As Integer
        Dim tSeconds As Integer

        Dim tStr As String
        If seconds < 60 Then
            tStr = seconds & " seconds"
        ElseIf seconds < 3600 Then
            tMinutes = seconds \ 60
            tSeconds = seconds Mod 60
            tStr = tMinutes & " minutes and " & tSeconds & " seconds"
        Else
            ' Math.Floor works on the Double quotient, and the result is then stored as an Integer
            ' hour count.
            tHours = Math.Floor(seconds / 3600)
            tMinutes = Math.Floor((seconds - (tHours * 3600)) / 60)
            If tMinutes < 0 Then tMinutes = 60 + tMinutes
            tSeconds = (seconds - (tHours * 3600)) Mod 60
            tStr = tHours & " HOURS, " & tMinutes & " MINUTES and " & tSeconds & " SECONDS"
        End If
        SecondsToString = tStr
        Exit Function
Err_:
        SafelyDisplayError(Err.Description, "")
        Exit Function
        Resume
    End Function

    ''' <summary>
    ''' Does nothing unless bMotionLog is set. The current thread's name picks both the writer and
    ''' the DataView. Unnamed threads and any other name use MAIN, so each of TOP, FRONT, BOTTOM and
    ''' BACK logs into its own view.
    ''' </summary>
    Public Sub MotionLogDataView(Motor As Integer, Position As Double, Optional IsDual As Boolean = False)
        On Error GoTo Err_

        If Not bMotionLog Then Exit Sub
        Select Case NullCheckStr(Thread.CurrentThread.Name).ToUpper
            Case "TOP"
                ' Writers are created the first time each key is seen and then reused on later
                ' calls.
                If Not MotionLogWriterList.ContainsKey("TOP") Then
                    MotionLogWriterList.Add("TOP", New clsMotionLogWriter)
                End If
                MotionLogWriterList("TOP").LogMotion(dvMotionLogTop, Motor, Position, IsDual)
            Case "FRONT"
                If Not MotionLogWriterList.ContainsKey("FRONT") Then
                    MotionLogWriterList.Add("FRONT", New clsMotionLogWriter)
                End If
                MotionLogWriterList("FRONT").LogMotion(dvMotionLogFront, Motor, Position, IsDual)
            Case "BOTTOM"
                If Not MotionLogWriterList.ContainsKey("BOTTOM") Then
                    MotionLogWriterList.Add("BOTTOM", New clsMotionLogWriter)
                End If
                MotionLogWriterList("BOTTOM").LogMotion(dvMotionLogBottom, Motor, Position, IsDual)
            Case "BACK"
                If Not MotionLogWriterList.ContainsKey("BACK") Then
                    MotionLogWriterList.Add("BACK", New clsMotionLogWriter)
                End If
                MotionLogWriterList("BACK").LogMotion(dvMotionLogBack, Motor, Position, IsDual)
            Case Else
                If Not MotionLogWriterList.ContainsKey("MAIN") Then
                    MotionLogWriterList.Add("MAIN", New clsMotionLogWriter)
                End If
                MotionLogWriterList("MAIN").LogMotion(dvMotionLogMain, Motor, Position, IsDual)
        End Select
        Exit Sub
Err_:
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume
        Resume Next

    End Sub

    ''' <summary>
    ''' Merges only the non-empty side views into the main table, then writes the main table to
    ''' MotionLog in one bulk copy.
    ''' </summary>
    Public Sub SaveMotionLog()
        On Error GoTo Err_

        If Not bMotionLog Then Exit Sub
        If dvMotionLogTop IsNot Nothing AndAlso dvMotionLogTop.Count > 0 Then
            dvMotionLogMain.Table.Merge(dvMotionLogTop.Table)
        End If
        If dvMotionLogFront IsNot Nothing AndAlso dvMotionLogFront.Count > 0 Then
            dvMotionLogMain.Table.Merge(dvMotionLogFront.Table)
        End If
        If dvMotionLogBottom IsNot Nothing AndAlso dvMotionLogBottom.Count > 0 Then
            dvMotionLogMain.Table.Merge(dvMotionLogBottom.Table)
        End If
        If dvMotionLogBack IsNot Nothing AndAlso dvMotionLogBack.Count > 0 Then
            dvMotionLogMain.Table.Merge(dvMotionLogBack.Table)
        End If
        AddDataviewRecordsToDatabase("MotionLog", dvMotionLogMain, DataDB)
        ' Non-empty views are disposed and set to Nothing after the save. Empty views are kept as
        ' they are.
        If dvMotionLogMain IsNot Nothing AndAlso dvMotionLogMain.Count > 0 Then
            dvMotionLogMain.Dispose()
            dvMotionLogMain = Nothing
        End If
        If dvMotionLogTop IsNot Nothing AndAlso dvMotionLogTop.Count > 0 Then
            dvMotionLogTop.Dispose()
            dvMotionLogTop = Nothing
        End If
        If dvMotionLogFront IsNot Nothing AndAlso dvMotionLogFront.Count > 0 Then
            dvMotionLogFront.Dispose()
            dvMotionLogFront = Nothing
        End If
        If dvMotionLogBottom IsNot Nothing AndAlso dvMotionLogBottom.Count > 0 Then
            dvMotionLogBottom.Dispose()
            dvMotionLogBottom = Nothing
        End If
        If dvMotionLogBack IsNot Nothing AndAlso dvMotionLogBack.Count > 0 Then
            dvMotionLogBack.Dispose()
            dvMotionLogBack = Nothing
        End If
        ' clean up old log entries
        ExecuteSQL("DELETE FROM MotionLog WHERE TimeOfMove < '" & Now.AddDays(-14).ToString("yyyy-MM-dd'T'HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "'", DataDB)
        Exit Sub
Err_:
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume
        Resume Next

    End Sub

    ''' <summary>
    ''' Walks the keys from last to first. Removing the last key each time leaves the lower indexes
    ''' unchanged. This routine has no error handler, so a failing Dispose reaches the caller.
    ''' </summary>
    Public Sub DisposeAllMotionLogWriters()
        For idx As Integer = MotionLogWriterList.Keys.Count - 1 To 0 Step -1
            MotionLogWriterList(MotionLogWriterList.Keys(idx)).Dispose()
            MotionLogWriterList(MotionLogWriterList.Keys(idx)) = Nothing
            MotionLogWriterList.Remove(MotionLogWriterList.Keys(idx))
        Next
    End Sub

    ''' <summary>
    ''' Adds one FabLog row for each fab-list row and saves them together through
    ''' dcFabLog.UpdateTable. dcFabLog is built once and reused across calls; its ID = -1 query
    ''' loads only the table schema.
    ''' </summary>
    Public Sub SaveFabLog(dvFabList As DataView, PartName As String, PartFinish As String, JobName As String, Batch As String)
        On Error GoTo Err_

        Dim drFabLog As DataRow
        Dim dvCutlist As DataView
        Dim idx As Integer
        Dim idx2 As Integer

        If dcFabLog Is Nothing Then
            dcFabLog = New DataCls("SELECT * FROM FabLog WHERE ID = -1", DataDB, False, True, False)
        End If
        dvCutlist = GetDataView("SELECT * FROM Cutlist WHERE NAME = '" & Replace(PartName, "'", "''") & "'", DataDB, "", True)
        dvCutlist.Sort = "PKey"

        For idx = 0 To dvFabList.Count - 1
            drFabLog = dcFabLog.DT.NewRow()
            ' Copies columns by position, skipping the first and last. With 10 source columns,
            ' indexes 1 to 8 are copied, so both tables must keep matching column order.
            For idx2 = 1 To dvFabList.Table.Columns.Count - 2
                drFabLog.Item(idx2) = dvFabList.Item(idx).Item(idx2)
            Next
            If drFabLog.Item("IsComplete") = True Then
                ' TimeTaken is parsed EndTime minus parsed StartTime and is set only for completed
                ' rows.
                drFabLog("TimeTaken") = DateTime.Parse(drFabLog("EndTime")) - DateTime.Parse(drFabLog("StartTime"))
            End If
            drFabLog("CutlistID") = dvFabList.Item(idx)("CutlistID")
            drFabLog("PartName") = PartName
            drFabLog("PartFinish") = PartFinish
            drFabLog("JobName") = JobName
            drFabLog("Batch") = Batch
            ' The cutlist view is sorted on PKey, so the CutlistID is matched against PKey. When
            ' no row matches, Barcode is left unset.
            idx2 = dvCutlist.Find(dvFabList.Item(idx)("CutlistID"))
            If idx2 <> -1 Then
                drFabLog("Barcode") = dvCutlist.Item(idx2)("Barcode")
            End If
            dcFabLog.DT.Rows.Add(drFabLog)
        Next
        If dcFabLog IsNot Nothing Then
            dcFabLog.UpdateTable()
        End If
        Exit Sub
Err_:
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume
        Resume Next

    End Sub

    ''' <summary>
    ''' Bulk-copies the rows visible through dv, after any filter, into TableName. Without column
    ''' mappings SqlBulkCopy maps columns by position. A Nothing view writes nothing. A closed
    ''' connection is opened here and left open afterwards.
    ''' </summary>
    Public Sub AddDataviewRecordsToDatabase(TableName As String, dv As DataView, DBase As SqlConnection)
        On Error GoTo Err_
        Dim sbc As SqlBulkCopy

        If dv Is Nothing Then Exit Sub
        If DBase.State = ConnectionState.Closed Then DBase.Open()
        sbc = New SqlBulkCopy(DBase)
        sbc.DestinationTableName = "[" & TableName & "]"
        sbc.WriteToServer(dv.ToTable)
        sbc.Close()
        sbc = Nothing
Send_it:

        Exit Sub
Err_:
        SafelyDisplayError(Err.Description, "")
        If sbc IsNot Nothing Then sbc.Close()
        ' On failure the error is shown, the bulk copy is closed, and Resume goes to Send_it,
        ' which clears the error and leaves the routine.
        Resume [Send_it]
        Resume

    End Sub

End Module
