Partial Module modFabFunctions

#Region " Job/Weld Operations "

    ''' <summary>
    ''' Estimates the order's run time in seconds by summing averaged FabLog times for every
    ''' fabrication line of every optimized pattern. The total is written to Orders.EstimatedRunTime
    ''' as hh:mm:ss, or 'Estimate Failed' is written.
    ''' </summary>
    Public Function EstimateRunTime(OrderID As Integer) As Boolean

        On Error GoTo ErrHandler

        Dim FabList As System.Data.DataView

        Dim sTimeEstimate As String
        Dim elapsedTime As TimeSpan
        Dim LastEndTime As TimeSpan
        Dim indIdentificationTime, indSetTime, travelTime, prevTime As Double
        Dim prevDistance, travelDistance, travelInches As Double
        Dim ReadNumerator, ReadDenominator As Double
        Dim MoveTimes(4) As Double
        Dim timePerInch As Double
        Dim k As Integer

        Dim dvCutList, dvStatusData, dvPattern, dvPatternDetails, dvStatusDetails, dvPatternList As System.Data.DataView
        Dim dvMoves, dvLoadSticks, dvCuts As DataView
        Dim nPatternbar, nPatternItem, nCutListItem, nMaxNum As Integer
        Dim dPercentComplete, dPlusOrMinus, dProgressFactor As Double

        'Get Cutlist Information
        dvCutList = modAlnoviaUtils.GetDataView("SELECT NAME, FINISH, SUM(QTY - QTY_CUT) AS TotalQuantity, BATCH, IsRecut FROM CUTLIST " &
                                            "WHERE OrderID = " & OrderID.ToString() &
                                            " GROUP BY IsRecut, NAME, FINISH, Batch HAVING SUM(QTY - QTY_CUT) > 0", DataDB, , True)

        ' Nothing is left to cut, so the order is marked as failed.
        If dvCutList.Count = 0 Then GoTo LetzBail

        ' Share of the progress bar for each item: 4 items give 25 each.
        dPercentComplete = 100 / dvCutList.Count  '1 item/icutlist.count x 100% complete
        sEstimateStatus = "Estimating... "

        ' FabLog is read once and then filtered in memory for every step.
        dvStatusData = modAlnoviaUtils.GetDataView("SELECT * FROM FabLog", DataDB, , True)

        'Loop through Each CutList Item
        For nCutListItem = 0 To dvCutList.Count - 1

            ' Progress at the start of this item; 0 for the first item.
            dPlusOrMinus = nCutListItem / dvCutList.Count * 100  'percent complete at the start of each item
            sEstimateStatus = "Estimating... " & modAlnoviaUtils.NullCheckNum(dPlusOrMinus, 2) & "%"

            ' Cleared before each optimization so the FabOnly check afterwards reflects only this
            ' item's run.
            FabOnly = False

            FabRun.OrderID = OrderID

            ' Rows with a null or empty NAME add nothing to the estimate.
            If modAlnoviaUtils.NullCheckStr(dvCutList(nCutListItem).Item("NAME")) = "" Then GoTo NextItem
            FabRun.PartName = dvCutList(nCutListItem).Item("NAME")
            FabRun.Finish = dvCutList(nCutListItem).Item("FINISH")
            FabRun.Batch = dvCutList(nCutListItem).Item("BATCH")
            FabRun.Quantity = dvCutList(nCutListItem).Item("TotalQuantity")

            FabRun.UseDrops = True
            FabRun.DepleteDrops = bDepleteDrops_Cannibalize

            'Run the patternatron
            modOptimize.RunOptimization()

            ' FabOnly runs limit the fabrication locations to cutlist rows flagged FabOnly.
            If FabOnly Then
                dvPatternList = modAlnoviaUtils.GetDataView("SELECT DISTINCT FabLocation, Tool" &
                                                        " FROM FabData INNER JOIN CUTLIST ON FabData.CutListID = CUTLIST.PKey" &
                                                        " WHERE (CUTLIST.FabOnly = 1)" &
                                                        " AND (FabData.OrderID = " & FabRun.OrderID.ToString() & ")" &
                                                        " AND (CUTLIST.FINISH = '" & FabRun.Finish.Replace("'", "''") & "')" &
                                                        " AND (CUTLIST.NAME = '" & FabRun.PartName.Replace("'", "''") & "')" &
                                                        " AND (CUTLIST.BATCH = '" & FabRun.Batch.Replace("'", "''") & "')", DataDB, , True)

            Else
                dvPatternList = modAlnoviaUtils.GetDataView("SELECT DISTINCT FabLocation, Tool" &
                                                        " FROM FabData INNER JOIN CUTLIST ON FabData.CutListID = CUTLIST.PKey" &
                                                        " WHERE (FabData.OrderID = " & FabRun.OrderID.ToString() & ")" &
                                                        " AND (CUTLIST.FINISH = '" & FabRun.Finish.Replace("'", "''") & "')" &
                                                        " AND (CUTLIST.NAME = '" & FabRun.PartName.Replace("'", "''") & "')" &
                                                        " AND (CUTLIST.BATCH = '" & FabRun.Batch.Replace("'", "''") & "')", DataDB, , True)

            End If
            'Loop through eacn pattern with matching FinishID
            For Pattern As Integer = 0 To dvPatternList.Count - 1   ' item bar.  Goes to Pattern 1...2...3...

                ' March 2020 - changing hardcoded machine numerbers to Label Codes.
                Select Case modAlnoviaUtils.NullCheckStr(dvPatternList(Pattern).Item("FabLocation"))
                    ' Faces map to 1–4 for GetFabData. Any other FabLocation is ignored.
                    Case "TOP"
                        PID_TPS.GetFabData(dvPatternList(Pattern).Item("Tool").ToString(), 1)
                    Case "FRONT"
                        PID_TPS.GetFabData(dvPatternList(Pattern).Item("Tool").ToString(), 2)
                    Case "BOTTOM"
                        PID_TPS.GetFabData(dvPatternList(Pattern).Item("Tool").ToString(), 3)
                    Case "BACK"
                        PID_TPS.GetFabData(dvPatternList(Pattern).Item("Tool").ToString(), 4)
                End Select
            Next

            'Find Patterns for this cutlist item (fabonly will have all Cutlist items in the pattern)
            dvPatternDetails = modAlnoviaUtils.GetDataView("SELECT MIN(PatternNumber) AS MinNum, MAX(PatternNumber) AS MaxNum" &
                                                       " FROM Patterns WHERE (OrderID = " & FabRun.OrderID.ToString() & ")", DataDB, , True)

            ' A null or zero MaxNum means the optimizer produced no patterns for the order, so the
            ' item is skipped.
            If modAlnoviaUtils.NullCheckNum(dvPatternDetails(0).Item("MaxNum")) = 0 Then GoTo NextItem    '' this really shouldn't be happening > pattern1criteria not being set correctly

            'Loop through each pattern
            For nPatternbar = 1 To modAlnoviaUtils.NullCheckNum(dvPatternDetails(0).Item("MaxNum"))

                ' Example: with 4 items, item 2 starts at 25%, and pattern 3 of 6 adds 0.5 * 25,
                ' showing 37.5%.
                dProgressFactor = nPatternbar / modAlnoviaUtils.NullCheckNum(dvPatternDetails(0).Item("MaxNum"))
                sEstimateStatus = "Estimating... " & modAlnoviaUtils.NullCheckNum(dPlusOrMinus + dProgressFactor * dPercentComplete, 2) & "%"

                'Get All Cuts in Pattern
                dvCuts = modAlnoviaUtils.GetDataView("SELECT * FROM PatternDetails WHERE (OrderID = " & FabRun.OrderID.ToString() & ")" &
                                                 " AND (FINISH = '" & FabRun.Finish.Replace("'", "''") & "')" &
                                                 " AND (NAME = '" & FabRun.PartName.Replace("'", "''") & "')" &
                                                 " AND PatternNumber = " & nPatternbar, DataDB, , True)

                'Calculate Shift & Snake
                'calculate gets screwed up if there's nopattern assigned by the patternatron
                If dDefaultStockLength = 0 Then
                    ' Assigns the shared stock length, so the fallback also applies to later items
                    ' and calls.
                    dDefaultStockLength = 289
                End If

                ' If the pattern has fewer than two rows, the code jumps to NextItem, so the
                ' remaining patterns of this item are not estimated.
                dvPattern = CalculateFabRun(dvCuts, dDefaultStockLength, FabRun.PartName)

                'get rid of patterns with 1 item and see what happens... curious about collisions
                If dvPattern.Count < 2 Then GoTo NextItem

                'convert patterns into powerdoc readable entries
                FabList = GetFabList(dDefaultStockLength, dvPattern)
                '#Get Fab Estimates here
                'This needs to be calculated on each row of the pattern with a matching end quantity of 24'.
                For nFabLine = 0 To FabList.Count - 1   'FabList - Holds all the info to make instructions.  nFabLine = Fabrication Instructions Line.
                    ' Travel values are reset for each line because the sums below reuse them.
                    travelInches = 0
                    travelTime = 0

                    'Get cut angle travel time and add to pattern bar time
                    'cut angle time adjustment only useful when a move happens at the same time as the cutangle is changing...
                    'If the cut angle adjust has already happened, we get no advantage to not adjusting for it again.
                    If nFabLine > 0 AndAlso Math.Abs(FabList(nFabLine).Item("Pusher Position") - FabList(nFabLine - 1).Item("Pusher Position")) < 0.001 Then Continue For

                    ' Lines where the pusher did not move were skipped above, so this only prices
                    ' a real pusher move.
                    If nFabLine > 0 Then
                        ' Positive when the pusher moves to a lower position: 120 to 96 gives 24
                        ' inches.
                        travelDistance = FabList(nFabLine - 1).Item("Pusher Position") - FabList(nFabLine).Item("Pusher Position")

                        ' Get Calculated travel time with a valid distance does not account for Shift travel times

                        dvStatusDetails = New DataView(dvStatusData.Table, "IsComplete = 1", "ID", DataViewRowState.CurrentRows)
                        nPatternItem = 0
                        'Going to assume that the first Move item is not useful as it starts the drive by requiring drive time.
                        For dv As Integer = 1 To dvStatusDetails.Count - 1
                            ' Only gaps between 1 and 45 seconds, with the pusher not moving
                            ' forward, count as pusher travel. travelInches collects the matching
                            ' inches, so travelTime / travelInches is seconds per inch.
                            elapsedTime = DateTime.Parse(dvStatusDetails(dv).Item("StartTime")) - DateTime.Parse(dvStatusDetails(dv - 1).Item("EndTime"))
                            If dvStatusDetails(dv).Item("Pusher Position") - dvStatusDetails(dv - 1).Item("Pusher Position") < 0.001 And elapsedTime.TotalSeconds < 45 And elapsedTime.TotalSeconds > 1 Then
                                'status will log process&contact times but not move times, need to start/end timer more accurately
                                ' Fixes shift/tilt adjustments and pusher movements explicitly
                                travelTime = travelTime + elapsedTime.TotalSeconds
                                travelInches = travelInches + (dvStatusDetails(dv - 1).Item("Pusher Position") - dvStatusDetails(dv).Item("Pusher Position")) ' " + distance to previous bump
                                nPatternItem += 1
                            End If
                        Next

                        ' With no qualifying log rows the move is priced at 0, as 0 / 0 would
                        ' give NaN and fail the whole estimate.
                        timePerInch = If(travelInches = 0, 0, travelTime / travelInches)
                        prevTime = timePerInch * travelDistance
                        ' indIdentificationTime is never reset inside the loops. It is the running
                        ' total in seconds for the whole order.
                        indIdentificationTime += prevTime
                    End If

                    'Get Identification Time Total 
                    ReadDenominator += 1

                    Select Case FabList(nFabLine).Item("Type")
                        Case "Load Stick"
                            ' Loading a stick is counted as a fixed 32 seconds.
                            indIdentificationTime = indIdentificationTime + 32
                        Case "CUT", "TRIM"
                            travelTime = 0

                            dvStatusDetails = New DataView(dvStatusData.Table, "Type = '" & FabList(nFabLine).Item("Type") & "' AND IsComplete = 1 " &
                                                           "AND Angle = " & FabList(nFabLine).Item("Angle"), "ID", DataViewRowState.CurrentRows)
                            ' With three or fewer logged cuts at this angle, the average falls
                            ' back to all completed cuts of this type at any angle.
                            If dvStatusDetails.Count <= 3 Then
                                dvStatusDetails = New DataView(dvStatusData.Table, "Type = '" & FabList(nFabLine).Item("Type") & "' AND IsComplete = 1", "ID", DataViewRowState.CurrentRows)
                            End If
                            ' Every row is summed, then divided by the row count.
                            For dv As Integer = 0 To dvStatusDetails.Count - 1
                                elapsedTime = TimeSpan.Parse(dvStatusDetails(dv).Item("TimeTaken").ToString())
                                travelTime += elapsedTime.TotalSeconds
                            Next
                            prevTime = travelTime / dvStatusDetails.Count
                            indIdentificationTime += prevTime
                        Case Else
                            'variables are reused throughout this module, so lay everything out empty before hand to be safe.
                            Dim TOPmvs As New DataView(dvPattern.Table, "[Pusher Position] = " & FabList(nFabLine).Item("Pusher Position") & " AND Location = 'TOP'", "ZPosition DESC, YShift DESC, XPosition", DataViewRowState.CurrentRows)
                            Dim FRONTmvs As New DataView(dvPattern.Table, "[Pusher Position] = " & FabList(nFabLine).Item("Pusher Position") & " AND Location = 'FRONT'", " XPosition DESC, YShift DESC, ZPosition", DataViewRowState.CurrentRows)
                            Dim BOTTOMmvs As New DataView(dvPattern.Table, "[Pusher Position] = " & FabList(nFabLine).Item("Pusher Position") & " AND Location = 'BOTTOM'", "ZPosition, YShift DESC, XPosition", DataViewRowState.CurrentRows)
                            Dim BACKmvs As New DataView(dvPattern.Table, "[Pusher Position] = " & FabList(nFabLine).Item("Pusher Position") & " AND Location = 'BACK'", "XPosition, YShift DESC, ZPosition", DataViewRowState.CurrentRows)

                            ' MoveTimes and the travel variables are function-level, so they are
                            ' cleared for each line. The four faces are assumed to work at the
                            ' same time, so only the slowest face is added. Slot 4 is never
                            ' assigned and stays 0, which keeps the Max at 0 or above.
                            MoveTimes(0) = 0 : MoveTimes(1) = 0 : MoveTimes(2) = 0 : MoveTimes(3) = 0
                            travelInches = 0 : travelDistance = 0 : prevDistance = 0 : travelTime = 0
                            'Find Move Times
                            If TOPmvs.Count > 0 Then
                                For i = 0 To TOPmvs.Count - 1
                                    dvStatusDetails = New DataView(dvStatusData.Table, "Type = '" & TOPmvs(i).Item("Type") & "' AND IsComplete = 1 " &
                                                                   "AND Location = 'TOP'", "",
                                                                   DataViewRowState.CurrentRows)
                                    travelDistance = 0 : prevTime = 0
                                    For D As Integer = 0 To dvStatusDetails.Count - 1
                                        elapsedTime = TimeSpan.Parse(dvStatusDetails(D).Item("TimeTaken").ToString())
                                        ' Seconds per inch for each logged move of the same type
                                        ' and face. Averaged over the rows below and multiplied by
                                        ' this move's inches.
                                        prevTime += elapsedTime.TotalSeconds / GetInchesTraveled(dvStatusDetails(D))
                                    Next
                                    timePerInch = prevTime / dvStatusDetails.Count
                                    MoveTimes(0) += timePerInch * GetInchesTraveled(TOPmvs(i))
                                Next
                            End If

                            timePerInch = 0
                            If FRONTmvs.Count > 0 Then
                                For i = 0 To FRONTmvs.Count - 1
                                    prevTime = 0
                                    dvStatusDetails = New DataView(dvStatusData.Table, "Type = '" & FRONTmvs(i).Item("Type") & "' AND IsComplete = 1 " &
                                                                   "AND Location = 'FRONT'", "",
                                                                   DataViewRowState.CurrentRows)
                                    For D As Integer = 0 To dvStatusDetails.Count - 1
                                        elapsedTime = TimeSpan.Parse(dvStatusDetails(D).Item("TimeTaken").ToString())
                                        prevTime += elapsedTime.TotalSeconds / GetInchesTraveled(dvStatusDetails(D))
                                    Next
                                    timePerInch = prevTime / dvStatusDetails.Count
                                    MoveTimes(1) += timePerInch * GetInchesTraveled(FRONTmvs(i))
                                Next
                            End If

                            timePerInch = 0
                            If BOTTOMmvs.Count > 0 Then
                                For i = 0 To BOTTOMmvs.Count - 1
                                    prevTime = 0
                                    dvStatusDetails = New DataView(dvStatusData.Table, "Type = '" & BOTTOMmvs(i).Item("Type") & "' AND IsComplete = 1 " &
                                                                   "AND Location = 'BOTTOM'", "",
                                                                   DataViewRowState.CurrentRows)
                                    For D As Integer = 0 To dvStatusDetails.Count - 1
                                        elapsedTime = TimeSpan.Parse(dvStatusDetails(D).Item("TimeTaken").ToString())
                                        prevTime += elapsedTime.TotalSeconds / GetInchesTraveled(dvStatusDetails(D))
                                    Next
                                    timePerInch = prevTime / dvStatusDetails.Count
                                    MoveTimes(2) += timePerInch * GetInchesTraveled(BOTTOMmvs(i))
                                Next
                            End If

                            timePerInch = 0
                            If BACKmvs.Count > 0 Then
                                For i = 0 To BACKmvs.Count - 1
                                    prevTime = 0
                                    dvStatusDetails = New DataView(dvStatusData.Table, "Type = '" & BACKmvs(i).Item("Type") & "' AND IsComplete = 1 " &
                                                                   "AND Location = 'BACK'", "",
                                                                   DataViewRowState.CurrentRows)
                                    For D As Integer = 0 To dvStatusDetails.Count - 1
                                        elapsedTime = TimeSpan.Parse(dvStatusDetails(D).Item("TimeTaken").ToString())
                                        prevTime += elapsedTime.TotalSeconds / GetInchesTraveled(dvStatusDetails(D))
                                    Next
                                    timePerInch = prevTime / dvStatusDetails.Count
                                    MoveTimes(3) += timePerInch * GetInchesTraveled(BACKmvs(i))
                                Next
                            End If

                            'Identification time is worst case estimate.  
                            indIdentificationTime += MoveTimes.Max
                    End Select
NextMove:
                Next

NextPattern:
            Next

NextItem:
        Next

        elapsedTime = TimeSpan.FromSeconds(indIdentificationTime)
        ' The total is stored only when above zero; zero falls through to the failed branch.
        If indIdentificationTime > 0 Then

            ' The fraction of a second is dropped: 3725.5 s is stored as "01:02:05".
            sTimeEstimate = TimeSpan.FromSeconds(Math.Floor(indIdentificationTime)).ToString()
            sEstimateStatus = sTimeEstimate
            ExecuteSQL("UPDATE Orders SET EstimatedRunTime = '" & sTimeEstimate & "' WHERE PKey = " & OrderID, DataDB)

            ' The shared FabRun settings are cleared only on this success path. The failed path
            ' leaves the last item's values in place.
            FabRun.PartName = ""
            FabRun.Finish = ""
            FabRun.Batch = ""
            FabRun.Quantity = 0
            FabRun.UseDrops = False
            FabRun.DepleteDrops = False

            Exit Function

        End If

LetzBail:
        ' Also reached with an empty cutlist or a total of zero.
        sEstimateStatus = "ESTIMATE FAILED"
        ExecuteSQL("UPDATE Orders SET EstimatedRunTime = 'Estimate Failed' WHERE PKey = " & OrderID, DataDB)
        Exit Function

ErrHandler:
        modAlnoviaUtils.SafelyDisplayError(Err.Description)
        ' Execution carries on at the statement after the one that failed, so an error inside a
        ' loop does not stop the estimate; the order is still written as estimated or failed.
        Resume Next

    End Function

#End Region  '/* end job/weld operations section */

End Module
