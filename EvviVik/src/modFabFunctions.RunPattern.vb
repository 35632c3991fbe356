' Runs the motion and support tasks of a fabrication machine. An endless loop watches the conveyor
' light curtain and times the dust-collection outputs. ARCTANG turns an arc centre and angles into
' three integer points. UpdateFabLog stamps times onto the shared fab list, and CheckForUsableDrop
' queries the database to decide whether some drop rack can still take a leftover piece.
' RunPattern picks a face's tooling, plunges in one or more depth steps and passes the pattern
' data to the cutting routines, checking stop, cancel and halt between moves. RoutRectanglePocket
' clears a pocket with overlapping zigzag passes and then calls RoutRectangle.
Imports C1.Win.C1FlexGrid
Imports System.Threading
Imports YaskawaControlsInterpolated
Imports EvviVik.TPSUTIL
Imports System.Collections.Generic

Partial Module modFabFunctions

    ''' <summary>
    ''' Polls about every 100 ms. Each pass reads the inputs, and while the curtain input is set it
    ''' halts the conveyor axis, stops its program and raises bConveyorCurtainTripped for other code
    ''' to read. The flag clears on the first pass after the input drops. Because the loop has no
    ''' exit and Resume Next goes back into it after an error, the sub never returns, so calling it
    ''' blocks the calling thread.
    ''' </summary>
    Public Sub WatchConveyor()
        On Error GoTo Error_Handler

        Dim y As Integer
        Dim i As Integer
        Dim p As Integer
        Dim b As Byte
        Dim bRetVal As Boolean

        Do
            Read_Inputs()
            ' The halt and the program stop are sent again on every pass while the curtain stays
            ' broken, not only when it first trips.
            If Input_Array(CONVEYOR_CURTAIN) Then
                SMHalt(mConveyor, False)
                ConveyorProgramRUN(mConveyor, -1, False)
                bConveyorCurtainTripped = True
            Else
                bConveyorCurtainTripped = False
            End If

            Thread.Sleep(100)

            ' dDustSawTime is in seconds, so 2.5 gives a 2500 ms limit. Reset stops the stopwatch
            ' and zeroes it, so both outputs are switched off once and stay untouched until other
            ' code restarts swDustSaw.
            If swDustSaw.ElapsedMilliseconds > (dDustSawTime * 1000) Then
                Call swDustSaw.Reset()
                Call TurnOffOutput(DUST_MITER)
                Call TurnOffOutput(DUST_BEVEL)
            End If


            ' Same timing rule for the fab dust output, using its own stopwatch and dDustFabTime
            ' seconds.
            If swDustFab.ElapsedMilliseconds > (dDustFabTime * 1000) Then
                Call swDustFab.Reset()
                Call TurnOffOutput(DUST_FAB)
            End If

        Loop

        Exit Sub

Error_Handler:
        ' Resume Next continues with the statement after the one that failed, so the error is
        ' shown and polling carries on.
        SafelyDisplayError(Err.Description, "")
        'Resume
        Resume Next

    End Sub

    '------------------------------------------------------------------------- 
    ' ARCTANG() - Code straight out of the Bridgeport manual
    '
    '   x1,y1  = start point coordinates            (absolute)
    '   x2,y2  = point on the arc                   (absolute)
    '   x3,y3  = end point coordinates              (absolute)
    '   r      = radius
    '   cx, cy = coordinates of arc centre          (absolute)
    '   thet1  = start angle (rad)
    '   thet3  = end angle (rad)
    '   thet2  = mid-point angle (mid of thet1,3) (rad)
    '
    '   The centre of the feed is taken as the starting point
    '   Note: input parameters are absolute.
    '
    '------------------------------------------------------------------------- 
    Public Sub ARCTANG(ByRef x1 As Integer, _
                            ByRef X2 As Integer, _
                            ByRef X3 As Integer, _
                            ByVal R As Double, _
                            ByVal CX As Double, _
                            ByVal CY As Double, _
                            ByVal THET1 As Double, _
                            ByVal THET2 As Double, _
                            ByVal THET3 As Double, _
                            Optional ByRef Y1 As Integer = 0, _
                            Optional ByRef Y2 As Integer = 0, _
                            Optional ByRef Y3 As Integer = 0)

        ' Each point is the centre plus R times the cosine and sine of its angle, rounded by CInt.
        ' The middle point uses (THET1 + THET3) / 2. With centre (0,0), R 10, THET1 0 and THET3
        ' π/2, the start is (10,0), the middle is (7,7) because 7.07 rounds down, and the end is
        ' (0,10).
        Y1 = CInt(CY + (R * Math.Sin(THET1)))
        x1 = CInt(CX + (R * Math.Cos(THET1)))

        Y2 = CInt(CY + (R * Math.Sin((THET1 + THET3) / 2)))
        X2 = CInt(CX + (R * Math.Cos((THET1 + THET3) / 2)))

        Y3 = CInt(CY + (R * Math.Sin(THET3)))
        X3 = CInt(CX + (R * Math.Cos(THET3)))

    End Sub

    ''' <summary>
    ''' Find searches on the view's current Sort key, so that key must hold the fab ID, and a result
    ''' of -1 leaves the list unchanged. A non-empty StartTime wins. EndTime is applied only when
    ''' StartTime is empty, and it also sets IsComplete. A call with both empty changes nothing.
    ''' </summary>
    Public Sub UpdateFabLog(ByVal FabID As Integer, Optional ByVal StartTime As String = "", Optional ByVal EndTime As String = "")
        ' Locking the view only excludes other code that locks the same object while it edits the
        ' list.
        SyncLock CurctlFab6FabJob.dvFabList
            Dim index As Integer = CurctlFab6FabJob.dvFabList.Find(FabID)
            If index = -1 Then
                Exit Sub
            End If

            If StartTime <> "" Then
                CurctlFab6FabJob.dvFabList.Item(index).Item("StartTime") = StartTime

            ElseIf EndTime <> "" Then
                CurctlFab6FabJob.dvFabList.Item(index).Item("IsComplete") = True
                CurctlFab6FabJob.dvFabList.Item(index).Item("EndTime") = EndTime
            End If

        End SyncLock

    End Sub

    ''' <summary>
    ''' Returns True as soon as it finds a DROP rack that meets three tests. The rack accepts the
    ''' part (or ALL parts) together with the finish (or ALL finishes). Its MINSIZE..MAXSIZE range
    ''' holds DropLength. Its stored DROPS quantity is below its capacity. Otherwise it reaches Exit
    ''' Function with the default False. After an error the handler shows the message and the
    ''' function also returns False.
    ''' </summary>
    Public Function CheckForUsableDrop(ByVal DropLength As Single, ByVal PartName As String, ByVal Finish As String) As Boolean
        On Error GoTo Error_Handler

        Dim Index As Integer
        Dim dvRackData As DataView
        Dim dvTotalQty As DataView
        Dim foundRows As DataRowView()
        Dim foundAllRows As DataRowView()
        Dim foundPartRows As DataRowView()
        Dim foundFinishRows As DataRowView()
        Dim FINDCRITERIOA(1) As Object

        Dim bTest As Boolean
        Dim PossibleConflict As Boolean = False
        Dim RackList As New List(Of Integer)
        Dim StackList As List(Of Integer)
        Dim Rack As Integer
        Dim RackIndex As Integer
        Dim flag As Boolean
        Dim i As Integer
        Dim ii As Integer
        Dim p As Integer
        Dim q As Integer
        Dim r As Integer
        Dim X As Integer
        Dim y As Integer
        Dim z As Integer
        Dim Qty As Integer

        dvRackData = GetDataView("SELECT * FROM AcceptRackItems", DataDB, "", True)
        Dim dvDropNames As DataView
        Dim PossibleDrop As Boolean

        'Check to make sure that sending racks are configured for the drop selected
        dvDropNames = GetDataView("SELECT * FROM RackNames WHERE RackType = 'DROP'", DataDB, "", True)
        ' Quick pre-check: unless some DROP rack has a MINSIZE at or below DropLength, the size
        ' test further down cannot pass, so the function returns False before running the heavier
        ' queries.
        For i = 0 To dvDropNames.Count - 1
            If DropLength < dvDropNames.Item(i).Item("MINSIZE") Then Continue For
            PossibleDrop = True
        Next
        If Not PossibleDrop Then
            Return False
        End If

        If dvRackData.Count > 0 Then
            ' Sorting on both columns lets FindRows match two-part keys: (PARTS, PartName),
            ' (PARTS, ALL), (FINISH, Finish) and (FINISH, ALL). The key array is reused, so only
            ' its second slot changes between paired lookups.
            dvRackData.Sort = "ACCEPTCATEGORY, ACCEPTITEM"
            FINDCRITERIOA(0) = "PARTS"
            FINDCRITERIOA(1) = PartName
            foundPartRows = dvRackData.FindRows(FINDCRITERIOA)
            FINDCRITERIOA(1) = "ALL"
            foundAllRows = dvRackData.FindRows(FINDCRITERIOA)
            FINDCRITERIOA(0) = "FINISH"
            FINDCRITERIOA(1) = Finish
            foundFinishRows = dvRackData.FindRows(FINDCRITERIOA)
            FINDCRITERIOA(1) = "ALL"
            foundRows = dvRackData.FindRows(FINDCRITERIOA)
        End If
        dvRackData.Dispose()
        dvRackData = Nothing

        ' A rack listed for the specific part is kept if it also lists the specific finish or
        ' accepts ALL finishes. A rack can be added more than once.
        For x = 0 To foundPartRows.Count - 1
            Rack = NullCheckLong(foundPartRows(x).Item("RACKID"))
            For y = 0 To foundFinishRows.Count - 1
                If Rack = NullCheckLong(foundFinishRows(y).Item("RACKID")) Then
                    RackList.Add(NullCheckLong(foundFinishRows(y).Item("RACKID")))
                End If
            Next y
            For z = 0 To foundRows.Count - 1
                If Rack = NullCheckLong(foundRows(z).Item("RACKID")) Then
                    RackList.Add(NullCheckLong(foundRows(z).Item("RACKID")))
                End If
            Next z
        Next x

        ' Specific finish combined with a rack that accepts ALL parts.
        For y = 0 To foundFinishRows.Count - 1
            Rack = NullCheckLong(foundFinishRows(y).Item("RACKID"))
            For r = 0 To foundAllRows.Count - 1
                If Rack = NullCheckLong(foundAllRows(r).Item("RACKID")) Then
                    RackList.Add(NullCheckLong(foundAllRows(r).Item("RACKID")))
                End If
            Next r
        Next y

        ' Both wildcards: racks that accept ALL parts and ALL finishes.
        For r = 0 To foundAllRows.Count - 1
            Rack = NullCheckLong(foundAllRows(r).Item("RACKID"))
            For z = 0 To foundRows.Count - 1
                If Rack = NullCheckLong(foundRows(z).Item("RACKID")) Then
                    RackList.Add(NullCheckLong(foundRows(z).Item("RACKID")))
                End If
            Next z
        Next r

        StackList = New List(Of Integer)
        Dim dvAcceptedRacks As DataView
        'Find racks that accept the part from the ListItem and have a drop defined
        dvAcceptedRacks = GetDataView("SELECT * FROM RackNames WHERE (RackType = 'DROP')", DataDB, "", True)
        ' Sorting on RACKID lets Find locate each candidate's DROP row. Candidates that are not
        ' DROP racks return -1 and are skipped.
        dvAcceptedRacks.Sort = "RACKID"
        For x = 0 To RackList.Count - 1
            Index = dvAcceptedRacks.Find(RackList.Item(x))
            If Index > -1 Then
                ' The size test includes both ends, so MINSIZE 12 and MAXSIZE 48 accept 12 and 48.
                ' Capacity is bins times parts per bin, for example 4 × 10 = 40.
                If (DropLength >= NullCheckSingle(dvAcceptedRacks.Item(Index).Item("MINSIZE"))) And (DropLength <= NullCheckSingle(dvAcceptedRacks.Item(Index).Item("MAXSIZE"))) Then
                    'drop is able to accept this drop
                    Qty = (NullCheckLong(dvAcceptedRacks.Item(Index).Item("NOBINS")) * NullCheckLong(dvAcceptedRacks.Item(Index).Item("PARTSPERBIN")))
                    ' Sums the QTY already stored for this rack. With capacity 40, a total of 39
                    ' returns True and a total of 40 moves on to the next candidate. A rack with
                    ' no DROPS rows counts as empty and returns True at once.
                    dvTotalQty = GetDataView("SELECT RACKID, SUM(QTY) AS TotalQty FROM DROPS WHERE RACKID = " & RackList.Item(x).ToString & " GROUP BY RACKID", DataDB, "", True)
                    If dvTotalQty.Count > 0 Then
                        If NullCheckLong(dvTotalQty.Item(0).Item("TotalQty")) < Qty Then
                            dvTotalQty.Dispose()
                            dvTotalQty = Nothing
                            dvAcceptedRacks.Dispose()
                            dvAcceptedRacks = Nothing
                            Return True
                        End If
                    Else
                        Return True
                    End If
                    dvTotalQty.Dispose()
                    dvTotalQty = Nothing
                End If
            End If
        Next
        dvAcceptedRacks.Dispose()
        dvAcceptedRacks = Nothing

        Exit Function

Error_Handler:
        SafelyDisplayError(Err.Description, "")
        'Resume

    End Function

    Public Sub RunTopAndBottomFabs(ByVal drvTopFab As DataRowView, ByVal drvBottomFab As DataRowView)


    End Sub

    ''' <summary>
    ''' Returns True unless a stop, cancel or halt is seen. Location selects the tool number, axes,
    ''' and drill and oil outputs. The plunge axis moves to StartPosition and drills to
    ''' StopPosition, then each of the Jsteps passes drills to depth and runs the pattern cut.
    ''' </summary>
    Public Function RunPattern(ByVal drv As DataRowView, ByVal StartPosition As Single, ByVal StopPosition As Single, ByVal StartXZ As Single, _
                                ByVal StartY As Single, ByVal Jsteps As Integer, ByVal StepZSize As Single) As Boolean

        Dim dvPattern As DataView
        Dim X As Integer
        Dim Y As Integer
        Dim Z As Integer
        Dim DrillPosition As Integer
        Dim OilPosition As Integer


        On Error GoTo Error_Handler

        ' Set first so that reaching Exit Function reports success. The handler leaves the value
        ' as it was, so an error that does not come from a halt also returns True.
        RunPattern = True   'pass through operation

        Dim strLineData As String
        Dim strFabLine As String
        Dim sngX As Single
        Dim sngY As Single
        Dim sngXChange As Single
        Dim sngYChange As Single
        Dim lngToolNo As Integer
        Dim lngAxisNo As Integer
        Dim lngYAxisNo As Integer
        Dim lngPatternNumber As Integer
        Dim J As Integer

        strLineData = drv("PatternData")
        ' Takes the first TEXTRACT field of PatternData, split on Chr(253). Its first two
        ' pipe-separated fields are read as the pattern X and Y.
        strFabLine = TEXTRACT(strLineData, 1, Chr(&HFD))        '253 |

        ' TOP and BOTTOM measure the X offset from XPosition. FRONT and BACK use ZPosition, and on
        ' those faces the plunge axis is the face's X motor. Example: pattern X 5.0, XPosition 3.0
        ' and StartXZ 10 give sngX 12. Y is subtracted the other way: YPosition 2, pattern Y 1.5
        ' and StartY 4 give 4.5.
        Select Case NullCheckStr(drv("Location")).ToUpper
            Case "TOP"
                lngToolNo = 1
                lngAxisNo = mTX
                lngYAxisNo = mTY
                Z = mTZ
                DrillPosition = DRILL_TOP
                OilPosition = OIL_TOP
                sngX = Val(TEXTRACT(strFabLine, 1, "|"))
                sngY = Val(TEXTRACT(strFabLine, 2, "|"))
                sngXChange = sngX - drv("XPosition")
                sngYChange = drv("YPosition") - sngY
                sngX = StartXZ + sngXChange
                sngY = StartY + sngYChange
            Case "FRONT"
                lngToolNo = 2
                lngAxisNo = mFZ
                lngYAxisNo = mFY
                Z = mFX
                DrillPosition = DRILL_FNT
                OilPosition = OIL_FNT
                strFabLine = TEXTRACT(strLineData, 1, Chr(&HFD))      '253
                sngX = Val(TEXTRACT(strFabLine, 1, "|"))
                sngY = Val(TEXTRACT(strFabLine, 2, "|"))
                sngXChange = sngX - drv("ZPosition")
                sngYChange = drv("YPosition") - sngY
                sngX = StartXZ + sngXChange
                sngY = StartY + sngYChange
            Case "BOTTOM"
                lngToolNo = 3
                lngAxisNo = mBX
                lngYAxisNo = mBY
                Z = mBZ
                DrillPosition = DRILL_BTM
                OilPosition = OIL_BTM
                sngX = Val(TEXTRACT(strFabLine, 1, "|"))
                sngY = Val(TEXTRACT(strFabLine, 2, "|"))
                sngXChange = sngX - drv("XPosition")
                sngYChange = drv("YPosition") - sngY
                sngX = StartXZ + sngXChange
                sngY = StartY + sngYChange
            Case "BACK"
                lngToolNo = 4
                lngAxisNo = mBackZ
                lngYAxisNo = mBackY
                Z = mBackX
                DrillPosition = DRILL_BACK
                OilPosition = OIL_BACK
                strFabLine = TEXTRACT(strLineData, 1, Chr(&HFD))      '253
                sngX = Val(TEXTRACT(strFabLine, 1, "|"))
                sngY = Val(TEXTRACT(strFabLine, 2, "|"))
                sngXChange = sngX - drv("ZPosition")
                sngYChange = drv("YPosition") - sngY
                sngX = StartXZ + sngXChange
                sngY = StartY + sngYChange
        End Select

        'move to start of pattern
        SMMove(StartPosition, Z, False, False, 0, False)
        ' A stop or cancel returns False. A system halt is sent to the handler, which reports
        ' the error and returns False.
        If (Stop_Button(0) Or FabCancel) Then Return False
        If SystemHalt Then RunPattern = False : GoTo Error_Handler
        ' First plunge, using the selected tool's drill feed and RPM.
        SMDrillMove(Z, StopPosition, tool(lngToolNo).DrillFeed, tool(lngToolNo).DrillRPM, DrillPosition, False, -1, False)
        If (Stop_Button(0) Or FabCancel) Then Return False
        If SystemHalt Then RunPattern = False : GoTo Error_Handler

        ' When Jsteps > 1, each pass retracts to StartPosition and deepens by StepZSize first.
        ' StopPosition 1.0, step 0.25 and Jsteps 3 drill at 1.25, 1.5 and 1.75. With Jsteps 1 it
        ' drills again to the same depth, and with 0 the loop is skipped. StopPosition is ByVal,
        ' so the changes stay local.
        For J = 1 To Jsteps
            If Jsteps > 1 Then
                SMMove(StartPosition, Z, False, False, 0, False)
                StopPosition = StopPosition + StepZSize
            End If
            SMDrillMove(Z, StopPosition, tool(lngToolNo).DrillFeed, tool(lngToolNo).DrillRPM, DrillPosition, False, -1, False)
            If (Stop_Button(0) Or FabCancel) Then Return False


            If 1 = 1 Then

                ' Receives the whole PatternData, the drill diameter and the ToolIndex entries of
                ' the face's two axes. Only when it returns True does Rout_path run on the main
                ' axis at the step feed, after which the face's oil output is pulsed off.
                If PATTERN_FILE_CUT_OLD(lngToolNo, strLineData, tool(lngToolNo).DrillDia, ToolIndex(lngAxisNo), ToolIndex(lngYAxisNo), 0) Then
                    Call Rout_path(lngAxisNo, tool(lngToolNo).StepFeed)
                    OilPulseOff(OilPosition)
                    If (Stop_Button(0) Or FabCancel) Then Return False
                End If

            End If

        Next J

        Exit Function

' Shows the message and returns whatever RunPattern held when control jumped here.
Error_Handler:
        SafelyDisplayError(Err.Description, "")
        'Resume

    End Function

    ''' <summary>
    ''' Starting from the current position, clears a Width × Height pocket with zigzag passes on the
    ''' face's two axes, then calls RoutRectangle for the outline. With Direction WIDTH, sweeps run
    ''' along the square axis and steps advance the router axis. Any other value swaps the roles.
    ''' Both axes end back at their start positions.
    ''' </summary>
    Public Sub RoutRectanglePocket(FabLocation As String, Width As Single, Height As Single, Direction As String, Optional ByVal FeedRate As Single = 0.075F, Optional ByVal DrillRPM As Single = 10000)

        Dim CurrentPosition As Single
        Dim DrillDia As Single
        Dim Increment As Single
        Dim Loops As Integer
        Dim RoundBy As Integer
        Dim RouterAxis As Integer
        Dim RouterPosition As Single
        Dim SquareAxis As Integer
        Dim SquarePosition As Single
        Dim Remainder As Single
        Dim tick As Integer
        Dim i As Integer
        Dim ToolNo As Integer
        Dim DrillPosition As Integer
        On Error GoTo Error_Handler

        ' Each step is DrillDia minus this value, so neighbouring passes overlap by 0.02.
        Increment = 0.02F   'overlap increment

        Select Case FabLocation.ToUpper
            Case "TOP"
                SquareAxis = mTY
                RouterAxis = mTX
                DrillPosition = DRILL_TOP
                ToolNo = 1
            Case "FRONT"
                SquareAxis = mFY
                RouterAxis = mFZ
                DrillPosition = DRILL_FNT
                ToolNo = 2
            Case "BOTTOM"
                SquareAxis = mBY
                RouterAxis = mBX
                DrillPosition = DRILL_BTM
                ToolNo = 3
            Case "BACK"
                SquareAxis = mBackY
                RouterAxis = mBackZ
                DrillPosition = DRILL_BACK
                ToolNo = 4
        End Select

        ' The start positions are captured so that alternate sweeps return to the same line and
        ' the final moves restore both axes.
        RouterPosition = SMPosition(RouterAxis, False)
        SquarePosition = SMPosition(SquareAxis, False)
        ' When FEED_LEFT_TO_RIGHT and ClockwiseFront match, the square axis moves negative,
        ' otherwise positive. In WIDTH mode the router axis always steps negative.
        If (FEED_LEFT_TO_RIGHT And ClockwiseFront) Or (Not FEED_LEFT_TO_RIGHT And Not ClockwiseFront) Then
            If Direction.ToUpper = "WIDTH" Then
                SMDrillMove(SquareAxis, SquarePosition - Width, FeedRate, DrillRPM, DrillPosition, False, -1, False)
                ' Loops is the whole number of passes and Remainder is what Mod leaves over.
                ' Drill 0.25 gives a 0.23 step; Height 1.0 gives 4.35, so 4 passes and a 0.08
                ' remainder.
                Loops = Fix(Height / (tool(ToolNo).DrillDia - Increment))
                Remainder = Height Mod (tool(ToolNo).DrillDia - Increment)
                For i = 0 To Loops - 1
                    CurrentPosition = SMPosition(RouterAxis, False)
                    SMDrillMove(RouterAxis, CurrentPosition - (tool(ToolNo).DrillDia - Increment), FeedRate, DrillRPM, DrillPosition, False, -1, False)
                    ' i / 2 = i \ 2 holds for even i. Because the first sweep already reached the
                    ' far edge, even passes sweep back to SquarePosition and odd passes go out
                    ' again. With four loops the sweeps go back, out, back, out.
                    If i / 2 = i \ 2 Then
                        SMDrillMove(SquareAxis, SquarePosition, FeedRate, DrillRPM, DrillPosition, False, -1, False)
                    Else
                        SMDrillMove(SquareAxis, SquarePosition - Width, FeedRate, DrillRPM, DrillPosition, False, -1, False)
                    End If
                Next i
                CurrentPosition = SMPosition(RouterAxis, False)
                ' Steps by the leftover strip narrower than one step, then sweeps back and returns
                ' the router axis to its start.
                SMDrillMove(RouterAxis, CurrentPosition - Remainder, FeedRate, DrillRPM, DrillPosition, False, -1, False)
                SMDrillMove(SquareAxis, SquarePosition, FeedRate, DrillRPM, DrillPosition, False, -1, False)
                SMDrillMove(RouterAxis, RouterPosition, FeedRate, DrillRPM, DrillPosition, False, -1, False)
            Else
                ' Height mode: the router axis first travels the full Height, then the square axis
                ' steps across Width in negative steps while the router axis sweeps.
                SMDrillMove(RouterAxis, RouterPosition - Height, FeedRate, DrillRPM, DrillPosition, False, -1, False)
                Loops = Fix(Width / (tool(ToolNo).DrillDia - Increment))
                Remainder = Width Mod (tool(ToolNo).DrillDia - Increment)
                For i = 0 To Loops - 1
                    CurrentPosition = SMPosition(SquareAxis, False)
                    SMDrillMove(SquareAxis, CurrentPosition - (tool(ToolNo).DrillDia - Increment), FeedRate, DrillRPM, DrillPosition, False, -1, False)
                    If i / 2 = i \ 2 Then
                        SMDrillMove(RouterAxis, RouterPosition, FeedRate, DrillRPM, DrillPosition, False, -1, False)
                    Else
                        SMDrillMove(RouterAxis, RouterPosition - Height, FeedRate, DrillRPM, DrillPosition, False, -1, False)
                    End If
                Next i
                CurrentPosition = SMPosition(SquareAxis, False)
                SMDrillMove(SquareAxis, CurrentPosition - Remainder, FeedRate, DrillRPM, DrillPosition, False, -1, False)
                SMDrillMove(RouterAxis, RouterPosition, FeedRate, DrillRPM, DrillPosition, False, -1, False)
                SMDrillMove(SquareAxis, SquarePosition, FeedRate, DrillRPM, DrillPosition, False, -1, False)
            End If
        Else
            ' Mirror of the WIDTH case with positive square-axis travel.
            If Direction.ToUpper = "WIDTH" Then
                SMDrillMove(SquareAxis, SquarePosition + Width, FeedRate, DrillRPM, DrillPosition, False, -1, False)
                Loops = Fix(Height / (tool(ToolNo).DrillDia - Increment))
                Remainder = Height Mod (tool(ToolNo).DrillDia - Increment)
                For i = 0 To Loops - 1
                    CurrentPosition = SMPosition(RouterAxis, False)
                    SMDrillMove(RouterAxis, CurrentPosition - (tool(ToolNo).DrillDia - Increment), FeedRate, DrillRPM, DrillPosition, False, -1, False)
                    If i / 2 = i \ 2 Then
                        SMDrillMove(SquareAxis, SquarePosition, FeedRate, DrillRPM, DrillPosition, False, -1, False)
                    Else
                        SMDrillMove(SquareAxis, SquarePosition + Width, FeedRate, DrillRPM, DrillPosition, False, -1, False)
                    End If
                Next i
                CurrentPosition = SMPosition(RouterAxis, False)
                SMDrillMove(RouterAxis, CurrentPosition - Remainder, FeedRate, DrillRPM, DrillPosition, False, -1, False)
                SMDrillMove(SquareAxis, SquarePosition, FeedRate, DrillRPM, DrillPosition, False, -1, False)
                SMDrillMove(RouterAxis, RouterPosition, FeedRate, DrillRPM, DrillPosition, False, -1, False)
            Else
                ' Mirror of height mode with positive square-axis steps and remainder.
                SMDrillMove(RouterAxis, RouterPosition - Height, FeedRate, DrillRPM, DrillPosition, False, -1, False)
                Loops = Fix(Width / (tool(ToolNo).DrillDia - Increment))
                Remainder = Width Mod (tool(ToolNo).DrillDia - Increment)
                For i = 0 To Loops - 1
                    CurrentPosition = SMPosition(SquareAxis, False)
                    SMDrillMove(SquareAxis, CurrentPosition + (tool(ToolNo).DrillDia - Increment), FeedRate, DrillRPM, DrillPosition, False, -1, False)
                    If i / 2 = i \ 2 Then
                        SMDrillMove(RouterAxis, RouterPosition, FeedRate, DrillRPM, DrillPosition, False, -1, False)
                    Else
                        SMDrillMove(RouterAxis, RouterPosition - Height, FeedRate, DrillRPM, DrillPosition, False, -1, False)
                    End If
                Next i
                CurrentPosition = SMPosition(SquareAxis, False)
                SMDrillMove(SquareAxis, CurrentPosition + Remainder, FeedRate, DrillRPM, DrillPosition, False, -1, False)
                SMDrillMove(RouterAxis, RouterPosition, FeedRate, DrillRPM, DrillPosition, False, -1, False)
                SMDrillMove(SquareAxis, SquarePosition, FeedRate, DrillRPM, DrillPosition, False, -1, False)
            End If
        End If

        ' Cuts the outline with the same size, feed and speed once the inside has been cleared.
        RoutRectangle(FabLocation, Width, Height, FeedRate, DrillRPM, False)   'now route out the remainder

        Exit Sub

Error_Handler:
        ' Shows the message and ends the sub with no further moves, leaving the axes where the
        ' error stopped them.
        SafelyDisplayError(Err.Description, "")
        'Resume

    End Sub

End Module
