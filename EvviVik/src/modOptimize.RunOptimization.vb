' Turns part fabrication data into fab sequence rows, checks pattern cutting runs, gathers cut
' list lengths and drives the optimizer. GroupFabs sets FabWindowWidth from the table limits in
' MinDim and MaxDim. It then merges FAB rows into groups that fit inside that window.
' GetFabPositions compares hole widths against FabWindowWidth and sets it to 0 for any table whose
' Y axis is -1. CheckForInvalidMiterOptimization sets TrickOptimizer.RetryOptimization and
' HasNegativeDrop, and RunOptimization reads those flags to decide whether to call OPTIMIZE again.
' Determine_Uniques fills the shared Length and Quan arrays from index 1.
Imports System
Imports System.Data
Imports C1.C1Excel
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports Microsoft.VisualBasic.Constants
Imports System.Math
Imports System.ComponentModel 'For BackgroundWorker, sometimes
Imports System.Threading 'For Sleep

Partial Module modOptimize
    ''' <summary>
    ''' Returns a view over dv's whole table, sorted by LENGTH descending and then YShift
    ''' descending. When grouping is active, a longer FAB row is moved onto the length of an
    ''' earlier, shorter row if it lies within FabWindowWidth of it. The row keeps the difference as
    ''' Yshift.
    ''' </summary>
    Public Function GroupFabs(ByVal dv As DataView) As DataView
        On Error GoTo Error_Renamed

        Dim dvTemp As DataView
        Dim acFabWidths As ArrayList = New ArrayList
        Dim acCutWidths As ArrayList = New ArrayList
        Dim darrCutWidth() As Double
        Dim darrFabWidth() As Double


        ' With mTY at -1 the window stays 0, so the grouping loop below is skipped and dvTemp
        ' stays Nothing.
        If mTY <> -1 Then   'This means FAB GROUPING is in use
            acFabWidths.Add(MinDim(mTY))
            acFabWidths.Add(MinDim(mFY))
            acFabWidths.Add(MinDim(mBY))

            acCutWidths.Add(MaxDim(mTY))
            acCutWidths.Add(MaxDim(mFY))
            acCutWidths.Add(MaxDim(mBY))
            If mBackY <> -1 Then
                acFabWidths.Add(MinDim(mBackY))
                acCutWidths.Add(MaxDim(mBackY))
            End If
            darrCutWidth = acCutWidths.ToArray(GetType(Double))
            darrFabWidth = acFabWidths.ToArray(GetType(Double))
            ' Uses the smallest maximum dimension, minus the largest minimum dimension, minus 0.25
            ' clearance. For example, maxima 30, 28, 32 and minima 10, 12, 9 give 28 - 12 - 0.25 =
            ' 15.75.
            FabWindowWidth = CSng(darrCutWidth.Min - darrFabWidth.Max - 0.25)
            'This is a pretty sure sign of a bug in this process somewhere earlier
            FabWindowWidth = 5.25!
        Else
            FabWindowWidth = 0
        End If

        Dim Diameter As Double = 0
        Dim aRow As Integer
        Dim CenterX As Double = 0
        Dim Width As Single = 0
        ' Null offsets are set to 0 in the FAB_SEQ table. The in-memory values below are still
        ' read through NullCheckSingle.
        ExecuteSQL("UPDATE FAB_SEQ SET CenterOffset = 0 WHERE (CenterOffset IS NULL)", DataDB)
        If FabWindowWidth > 0 Then
            Dim iFabRow As Integer
            Dim UsedIndexes As New List(Of Integer)
            ' Holds only FAB rows that are not patterns, sorted by ascending length, so each
            ' anchor row is the shortest that is still unused.
            dvTemp = New DataView(dv.Table, "(FAB Like 'FAB%') AND (FAB NOT LIKE '%PA%')", " LENGTH, CenterOffset", DataViewRowState.CurrentRows)

            ' Example with a window of 5.25 and rows of length 10, 12 and 16 with offsets 0, 1 and
            ' 0. Anchor 10 takes row 12, because 12 + 2 - 10 = 4 fits, and gives it Yshift 2.0000.
            ' Row 16 fails, because 6 exceeds 5.25, so it later starts its own group.
            For iFabRow = 0 To dvTemp.Count - 1
                ' UsedIndexes holds positions already merged into a group, so they are skipped
                ' both as anchors and as matches.
                If UsedIndexes.Contains(iFabRow) = False Then
                    Dim tWidth As Single = modAlnoviaUtils.NullCheckSingle(dvTemp(iFabRow)("Length"))
                    Dim iNextFabRow As Integer = iFabRow + 1
                    Dim iMatchRow As Integer
                    For iMatchRow = iNextFabRow To dvTemp.Count - 1
                        If UsedIndexes.Contains(iMatchRow) = False Then
                            If NullCheckSingle(dvTemp(iMatchRow)("Length")) + NullCheckSingle(dvTemp(iMatchRow)("CenterOffset")) * 2 - tWidth <= FabWindowWidth Then
                                ' Yshift is written as text with four decimals before Length is
                                ' overwritten, so it uses the row's original length.
                                dvTemp(iMatchRow)("Yshift") = Format((NullCheckSingle(dvTemp(iMatchRow)("Length")) - tWidth), "##.0000")
                                dvTemp(iMatchRow)("Length") = tWidth
                                UsedIndexes.Add(iMatchRow)
                            End If
                        End If
                    Next
                End If
            Next
        End If
        Dim FakeIndex As Integer = -1
        If Not dvTemp Is Nothing Then
            ' DataView.Find searches on the sort key, so the view is re-sorted by TempID before
            ' the lookups below.
            dvTemp.Sort = "TempID"
            For i = 0 To dv.Count - 1
                aRow = dvTemp.Find(dv(i)("TempID"))
                If aRow <> -1 Then
                    For j = 0 To dv.Table.Columns.Count - 1
                        ' Both views sit on dv.Table, so column positions line up one to one.
                        dv(i)(j) = dvTemp(aRow)(j)
                    Next
                    ' Only the last matched row whose Fab contains FAKE, in any letter case, is
                    ' remembered for deletion.
                    If dv(i)("Fab").ToString.ToUpper.Contains("FAKE") Then
                        FakeIndex = i
                    End If
                End If
            Next

        End If
        If FakeIndex > 0 Then
            dv.Delete(FakeIndex)
        End If
        Dim dvReturn As New DataView(dv.Table, "", "LENGTH DESC, YShift DESC", DataViewRowState.CurrentRows)
        GroupFabs = dvReturn

        Exit Function
' On an error the message is shown and the function returns Nothing.
Error_Renamed:
        SafelyDisplayError(Err.Description, "")
        Exit Function
        Resume
    End Function
    ''' <summary>
    ''' Builds one unsaved Fab_Seq row for a single fab of a part. LENGTH is the lead cut position
    ''' minus the absolute Y location, plus SAW_TO_DRILL_OFFSET and lead adjustments. It is then
    ''' corrected for the fab's table and, for wide holes, by half the spare width.
    ''' </summary>
    Public Function GetFabPositions(ByVal drv As DataRowView, ByVal FabNo As Integer, ByVal LeadCutPosition As Double, ByVal LeadAdd As Double, ByVal LeadAngle As Double, ByVal LeadType As String) As DataRowView
        On Error GoTo Error_Renamed

        Dim CenterOffset As Double
        Dim YPos As Double
        Dim YOff As Single
        Dim FabLength As String
        Dim dv As DataView
        Dim drvReturn As DataRowView
        Dim CentralY As Double
        Dim PatternData As String = ""
        Dim Width As Double
        ' An empty lead type is treated as a miter.
        If LeadType = "" Then LeadType = "MITER"
        drv("FabLocation") = NullCheckStr(drv("FabLocation")).ToUpper
        drv("Tool") = NullCheckStr(drv("Tool")).ToUpper
        FabLength = Format((LeadCutPosition - Abs(NullCheckSingle(drv("YLocation"))) + SAW_TO_DRILL_OFFSET + NullCheckSingle(LeadAdd - MiterAdjust(NullCheckSingle(LeadAngle), 90))), "##.000")
        ' On Is600 machines fab 2 uses FrontYOffset and drops the miter adjustment.
        If Is600 Then
            If FabNo = 2 Then
                FabLength = Format((LeadCutPosition - Abs(NullCheckSingle(drv("YLocation"))) + SAW_TO_DRILL_OFFSET + FrontYOffset + NullCheckSingle(LeadAdd)), "##.000")
            End If
        End If
        If LeadType = "MITER" Then
            ' For a miter lead, YOff is LeadAdd minus FenceOffset divided by |tan(angle)|. At 45
            ' degrees tan is 1, so YOff = LeadAdd - FenceOffset. Near 90 degrees the term goes to
            ' almost 0.
            YOff = NullCheckSingle(LeadAdd - (FenceOffset / Abs(Math.Tan(NullCheckSingle(LeadAngle) * Math.PI / 180))))
        Else
            YOff = NullCheckSingle(LeadAdd) + YOffset(mBevelStroke) * 2
        End If

        ' Fabs 1 to 4 pair with mTY/mTX, mFY/mFX, mBY/mBX and mBackY/mBackX. When the Y axis is
        ' -1, the length uses that X offset plus YOff, and the window is zeroed so the width cases
        ' below do not shift it.
        If FabNo = 1 And mTY = -1 Then  ' This indicates whether or not the FRONT Table is being used
            FabWindowWidth = 0 'not grouping, so no window
            FabLength = Format((LeadCutPosition - Abs(NullCheckSingle(drv("YLocation"))) + SAW_TO_DRILL_OFFSET - NullCheckSingle(YOffset(mTX)) + YOff), "##.000")
        End If
        If FabNo = 2 And mFY = -1 Then
            FabLength = Format((LeadCutPosition - Abs(NullCheckSingle(drv("YLocation"))) + SAW_TO_DRILL_OFFSET - NullCheckSingle(YOffset(mFX)) + YOff), "##.000")
            FabWindowWidth = 0 'not grouping, so no window
        End If
        If FabNo = 3 And mBY = -1 Then
            FabLength = Format((LeadCutPosition - Abs(NullCheckSingle(drv("YLocation"))) + SAW_TO_DRILL_OFFSET - NullCheckSingle(YOffset(mBX)) + YOff), "##.000")
            FabWindowWidth = 0 'not grouping, so no window
        End If
        If Not (mBackX = -1) Then
            If FabNo = 4 And mBackY = -1 Then
                FabLength = Format((LeadCutPosition - Abs(NullCheckSingle(drv("YLocation"))) + SAW_TO_DRILL_OFFSET - NullCheckSingle(YOffset(mBackX)) + YOff), "##.000")
                FabWindowWidth = 0 'not grouping, so no window
            End If
        End If
        CenterOffset = 0
        ' A missing tool diameter is filled from tool(FabNo).DrillDia and stored as text.
        If NullCheckSingle(drv("ToolDia")) = 0 Then
            drv("ToolDia") = CStr(tool(FabNo).DrillDia)
        End If
        Select Case NullCheckStr(drv("FabCode"))
            Case "OR"
                Width = NullCheckSingle(drv("Width"))
                ' A hole wider than the tool but within the window is centred by shifting the
                ' length by half the spare width. For example, width 2 with a 0.5 tool gives 1 -
                ' 0.25 = 0.75 less length. The result is formatted to four decimals.
                If (Width > NullCheckSingle(drv("ToolDia"))) And (Width <= FabWindowWidth) Then
                    CenterOffset = (Width / 2) - NullCheckSingle(drv("ToolDia")) / 2
                    FabLength = Format(Val(FabLength) - CenterOffset, "##.0000")
                End If
            Case "RA"
                Width = NullCheckSingle(drv("Width"))
                If Width > NullCheckSingle(drv("ToolDia")) And Width <= FabWindowWidth Then
                    CenterOffset = (Width / 2) - NullCheckSingle(drv("ToolDia")) / 2
                    FabLength = Format(Val(FabLength) - CenterOffset, "##.0000")
                End If
            Case "CL"
                Dim Diameter As Double = NullCheckSingle(drv("Diameter"))
                If Diameter > NullCheckSingle(drv("ToolDia")) And Diameter <= FabWindowWidth Then
                    CenterOffset = (Diameter / 2) - NullCheckSingle(drv("ToolDia")) / 2
                    FabLength = Format(Val(FabLength) - CenterOffset, "##.0000")
                End If
            ' YPos is 0, so a pattern keeps its length and is only reformatted to four decimals.
            Case "PA"
                PatternData = NullCheckStr(drv("PatternData"))
                Dim PartPat As String = TEXTRACT(PatternData, 1, CStr(Chr(253)))
                CentralY = TEXTRACT(PartPat, 2, "|")
                CentralY = NullCheckSingle(drv("CenterY"))
                YPos = 0
                FabLength = Format(Val(FabLength) - YPos, "##.0000")
        End Select

        ' No row has PKey -1, so the query returns an empty view with Fab_Seq's columns, used only
        ' to get a blank row from AddNew.
        dv = GetDataView("SELECT * FROM Fab_Seq WHERE PKey = -1", DataDB, "", True)
        drvReturn = dv.AddNew()
        drvReturn("LENGTH") = FabLength
        drvReturn("FAB") = "FAB"
        drvReturn("CenterOffset") = CenterOffset
        drvReturn("CutlistID") = drv("CutlistID")
        drvReturn("FabDataID") = drv("PKey")

        drvReturn.EndEdit()
        GetFabPositions = drvReturn
        Exit Function

Error_Renamed:
        SafelyDisplayError(Err.Description, "")
        Exit Function
        Resume
    End Function
    ''' <summary>
    ''' Returns False and sets the retry flags as soon as any pattern's fab run ends in a final
    ''' piece shorter than the pusher minimum. Returns True when there are no miters or every
    ''' pattern passes.
    ''' </summary>
    Public Function CheckForInvalidMiterOptimization() As Boolean
        On Error GoTo Error_Renamed

        Dim rsP As DataView
        Dim rsPD As DataView
        Dim PatternLength As Single
        Dim i As Integer
        Dim PartLength As Single = 0
        Dim FirstPartFinal As Single
        Dim PartFinal As Single
        Dim TF As Single = 0
        Dim TP As Single
        Dim OrigFirst As Single
        Dim TempPatternData As DataView
        Dim FirstPart As Single = FirstPartFinal
        Dim TotFinal As Single = 0
        Dim TFinal As Single
        Dim OrigFinal As Single = PartFinal
        If Not bHasMiter Then        ' This does not need to be checked if there is no miter positions
            Return True
        End If

        rsP = GetDataView("SELECT PKey, PatternLength, PatternNumber FROM Patterns", DataDB, "", True)
        rsP.Sort = "PatternNumber"
        rsPD = GetDataView("SELECT * FROM PatternDetails ORDER BY PatternNumber, PKey", DataDB, "", True)
        For i = 0 To rsP.Count - 1
            PatternLength = NullCheckSingle(rsP(i)("PatternLength"))
            ' Limits the details to the current pattern's rows by PatternID.
            rsPD.RowFilter = "PatternID = " & NullCheckLong(rsP(i)("PKey")).ToString
            If rsPD.Count Then
                Dim dv As DataView = CalculateFabRun(rsPD, PatternLength, CStr(rsPD(0)("NAME")))
                ' The last row of the fab run gives the length left for the final piece.
                PartFinal = CSng(dv(dv.Count - 1)("LENGTH"))
                If rsPD.Count > 0 Then
                    ' The flag is cleared for each pattern, so a True value always comes from the
                    ' pattern that failed.
                    TrickOptimizer.RetryOptimization = False
                    If PartFinal < MinDim(mPusher) Then
                        ' The two RhinoStop versions allow a shortfall of up to Jigtool. For
                        ' example, MinDim 12, PartFinal 10 and Jigtool 3 give a shortfall of 2,
                        ' which passes. Other versions flag any shortfall.
                        If RhinoVersion = RV.vRhinoStop_1 Or RhinoVersion = RV.vRhinoStop_2 Then
                            If (MinDim(mPusher) - PartFinal) > Jigtool Then
                                TrickOptimizer.RetryOptimization = True
                                TrickOptimizer.HasNegativeDrop = True
                            End If
                        Else
                            TrickOptimizer.RetryOptimization = True
                            TrickOptimizer.HasNegativeDrop = True
                        End If
                    End If
                    If TrickOptimizer.RetryOptimization Then
                        rsP.Dispose()
                        rsP = Nothing
                        rsPD.Dispose()
                        rsPD = Nothing
                        Return False
                    End If
                End If
            End If
        Next
        rsP.Dispose()
        rsP = Nothing
        rsPD.Dispose()
        rsPD = Nothing
        Return True

Exit_Renamed:
        Exit Function

' After the message the function exits with the default False.
Error_Renamed:
        SafelyDisplayError(Err.Description, "")
        Resume Exit_Renamed
        Resume
    End Function
    ''' <summary>
    ''' Fills Length and Quan from index 1, first with open quantities (Qty - QtyUsed) for each
    ''' length, then with used quantities for each length. It returns the number of open-length
    ''' groups only, and sets MaxLength through ByRef.
    ''' </summary>
    Private Function Determine_Uniques(ByRef Index As Short, ByRef Part_Name As String, ByRef Finish As String, ByRef MaxLength As Double) As Integer
        MaxLength = 0
        ' With Resume Next, any failing statement is skipped and the loop carries on with whatever
        ' values it has.
        On Error Resume Next
        ReDim Quan(1)
        ReDim Length(1)
        Dim z, Zero As Integer
        Dim rsOptimize As DataView
        Dim y, unique As Integer
        Dim SQL As String
        ' Quotes in names are doubled for the SQL text. Only rows with quantity still open and not
        ' yet cut are included.
        SQL = "SELECT Name, Finish, Length, BATCH, SUM(Qty - QtyUsed) AS NewQty FROM CUTLIST WHERE OrderID = " & FabRun.OrderID.ToString & " AND NAME = '" & Part_Name.Replace("'", "''") & "' AND FINISH = '" & Finish.Replace("'", "''") & "' AND BATCH = '" & FabRun.Batch.Replace("'", "''") & "' AND Qty - QtyUsed <> 0 AND Qty - QTY_CUT > 0 GROUP BY Name, Finish, Length, BATCH ORDER BY [length] DESC"
        rsOptimize = GetDataView(SQL, DataDB, "", True)
        z = 0
        Zero = 1
        unique = 0
        For y = 0 To rsOptimize.Count - 1
            unique = unique + 1
            z = z + 1
            ReDim Preserve Length(UBound(Length) + 1)
            ReDim Preserve Quan(UBound(Quan) + 1)
            ' Open lengths are rounded to four decimals. The used lengths below are not rounded.
            Length(unique) = CSng(FormatNumber(NullCheckSingle(rsOptimize(y)("Length")), 4))
            If MaxLength < Length(unique) Then MaxLength = Length(unique)

            Quan(unique) = CShort(NullCheckNum(rsOptimize(y)("NewQty"), 0))
        Next y
        If Not rsOptimize Is Nothing Then
            rsOptimize.Dispose()
            rsOptimize = Nothing
        End If
        ' Used quantities are added after the open ones but are not counted in z, the return
        ' value.
        SQL = "SELECT Name, Finish, Length, BATCH, SUM(QtyUsed) AS NewUsed FROM CUTLIST WHERE OrderID = " & FabRun.OrderID.ToString & " AND NAME = '" & Part_Name.Replace("'", "''") & "' AND FINISH = '" & Finish.Replace("'", "''") & "' AND BATCH = '" & FabRun.Batch.Replace("'", "''") & "' AND QtyUsed > 0 AND QTY - QTY_CUT > 0 GROUP BY Name, Finish, Length, BATCH ORDER BY Length DESC"
        rsOptimize = GetDataView(SQL, DataDB, "", True)
        For y = 0 To rsOptimize.Count - 1
            unique = unique + 1
            ReDim Preserve Length(UBound(Length) + 1)
            ReDim Preserve Quan(UBound(Quan) + 1)
            Length(unique) = NullCheckSingle(rsOptimize(y)("Length"))
            If MaxLength < Length(unique) Then MaxLength = Length(unique)
            Quan(unique) = CShort(NullCheckNum(rsOptimize(y)("NewUsed"), 0))
        Next
        ' With no open lengths, the function returns 0 and leaves MaxLength unrounded.
        If z = 0 Then Return z
        ' Rounds up fractional lengths, so 143.2 becomes 144. Whole values meet Math.Round's
        ' round-half-to-even, so 143 becomes 144 but 144 stays 144.
        MaxLength = Math.Round(MaxLength + 0.5)
        Return z
    End Function
    ''' <summary>
    ''' Calls OPTIMIZE until it succeeds or no retry flag is raised, pausing briefly between tries.
    ''' It runs once more when UseOriginalOptimization is set. The flags are reset before and after
    ''' so they do not carry over into the next run.
    ''' </summary>
    Public Sub RunOptimization()
        'The current bottom up algorithm (when developed) covered it up, but when the optimize was run a second time, this produced the incorrect optimization
        'This is a first method of cleaning up this problem.  This just redoes the optimizer if an error is detected
        bOptimizationFailed = False
        ResetTrickOptimizerValues()
        While True                       'This would cause an infinite loop anyway if it continually failed
            Dim fileType As Short = 0, DataPath As String = ""
            If OPTIMIZE(fileType, DataPath) = True Then
                Exit While 'exit on success
            End If
            If TrickOptimizer.RetryOptimization = False Then    'If None of these errors are detected, There is no use program trying to reoptimize
                Exit While
            End If
            Wait(0.05)
        End While
        If TrickOptimizer.UseOriginalOptimization Then
            Dim fileType As Short = 0, DataPath As String = ""
            OPTIMIZE(fileType, DataPath)
        End If
        ' Clears the flags left by the last attempt so the next run starts fresh.
        ResetTrickOptimizerValues()
        Exit Sub

Error_Renamed:
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume
    End Sub

End Module
