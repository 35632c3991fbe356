Partial Module modFabFunctions

    Function GetFabList(StockSize As Single, dvFabSeq As DataView) As DataView


        On Error GoTo proc_err

        Dim dvReturn As DataView
        Dim dr As DataRowView
        Dim PKeys As Integer
        Dim SearchSuccess As Integer
        Dim Faberdata As DataView


        dvReturn = CreateDataView("FabID,Pusher Position,Type,Location,Angle,XPosition,YPosition,ZPosition,YShift,Height,Width," &
                                  "C-Diameter,DrillDepth,StickEnd,FabCode,IsComplete,HasCollision,StartTime,EndTime,T-Diameter,CutlistID,Remarks,PatternData",
                                  "I,D,S,S,S,D,D,D,D,D,D,D,D,S,S,B,B,S,S,D,I,T,T")

        'Load Stick
        dr = dvReturn.AddNew()
        dr("FabID") = 0
        dr("Type") = "Load Stick"
        dr("StartTime") = Now().ToString("MM/dd/yyyy HH:mm:ss")
        ' The stick is loaded with the pusher at stock size plus Backup.
        dr("Pusher Position") = CSng(Val(StockSize) + Backup)
        dr("EndTime") = Now().ToString("MM/dd/yyyy HH:mm:ss")
        dr.EndEdit()

        PKeys = 1
        Faberdata = GetDataView("SELECT * FROM FabData WHERE OrderID = " & FabRun.OrderID, DataDB, "", True)
        ' Find searches on the sort key, so this sort must stay on PKey for the FabDataID lookup
        ' below to match.
        Faberdata.Sort = "PKey"
        ' Row 0 of dvFabSeq is never read; the job list's row 0 is the Load Stick row instead.
        For i As Integer = 1 To dvFabSeq.Count - 1
            dr = dvReturn.AddNew()
            dr("FabID") = PKeys
            PKeys += 1
            ' The pusher position is rounded to 3 decimals.
            dr("Pusher Position") = Math.Round(Val(dvFabSeq(i)("LENGTH")), 3)

            If dvFabSeq(i)("FAB").ToString.StartsWith("FAB") Then    'it is a fab
                Yshift = Val(NullCheckNum(dvFabSeq(i)("YShift"), 0))
                SearchSuccess = Faberdata.Find(dvFabSeq(i)("FabDataID"))
                If SearchSuccess = -1 Then
                    Err.Raise(9)
                End If
                dr("Type") = Faberdata(SearchSuccess)("ActionDescriptor")
                dr("Location") = Faberdata(SearchSuccess)("FabLocation")

                dr("XPosition") = NullCheckNum(Faberdata(SearchSuccess)("XLocation"), 3)
                dr("YPosition") = NullCheckNum(Faberdata(SearchSuccess)("YLocation"), 3)
                dr("ZPosition") = NullCheckNum(Faberdata(SearchSuccess)("ZLocation"), 3)
                ' GetFabPositions places a routed row CenterOffset before its centre, so the head is
                ' shifted on by that much to centre it.
                dr("YShift") = Yshift + NullCheckNum(dvFabSeq(i)("CenterOffset"), 0)
                dr("CutlistID") = dvFabSeq(i)("CutlistID")

                If dr("Type") = "SLOT" Then
                    ' A slot width within 0.002 of the tool diameter means a single tool-wide
                    ' pass, so the face's actual tool diameter is used instead.
                    If Math.Abs(Faberdata(SearchSuccess)("Width") - Faberdata(SearchSuccess)("ToolDia")) < 0.002 Then
                        Select Case Faberdata(SearchSuccess)("FabLocation")
                            Case "TOP" : dr("Width") = Math.Round(tool(1).DrillDia, 4)
                            Case "FRONT" : dr("Width") = Math.Round(tool(2).DrillDia, 4)
                            Case "BOTTOM" : dr("Width") = Math.Round(tool(3).DrillDia, 4)
                            Case "BACK" : dr("Width") = Math.Round(tool(4).DrillDia, 4)
                        End Select
                    Else
                        dr("Width") = Faberdata(SearchSuccess)("Width")
                    End If

                    If Math.Abs(Faberdata(SearchSuccess)("Height") - Faberdata(SearchSuccess)("ToolDia")) < 0.002 Then
                        Select Case Faberdata(SearchSuccess)("FabLocation")
                            Case "TOP" : dr("Height") = Math.Round(tool(1).DrillDia, 4)
                            Case "FRONT" : dr("Height") = Math.Round(tool(2).DrillDia, 4)
                            Case "BOTTOM" : dr("Height") = Math.Round(tool(3).DrillDia, 4)
                            Case "BACK" : dr("Height") = Math.Round(tool(4).DrillDia, 4)
                        End Select
                    Else
                        dr("Height") = NullCheckNum(Faberdata(SearchSuccess)("Height"), 3)
                    End If
                Else
                    dr("Width") = NullCheckNum(Faberdata(SearchSuccess)("Width"), 3)
                    dr("Height") = NullCheckNum(Faberdata(SearchSuccess)("Height"), 3)
                End If
                dr("C-Diameter") = NullCheckNum(Faberdata(SearchSuccess)("Diameter"), 3)
                dr("DrillDepth") = NullCheckNum(Faberdata(SearchSuccess)("Depth"), 3)
                dr("FabCode") = Faberdata(SearchSuccess)("FabCode")
                dr("PatternData") = NullCheckStr(Faberdata(SearchSuccess)("PatternData"))

                ' Zero sizes fall back to the tool diameter of that face, and T-Diameter is set
                ' only for these four faces.
                Select Case dr("Location")
                    Case "TOP"
                        If dr("Height") = 0 Then dr("Height") = Math.Round(tool(1).DrillDia, 4)
                        If dr("Width") = 0 Then dr("Width") = Math.Round(tool(1).DrillDia, 4)
                        If dr("C-Diameter") = 0 Then dr("C-Diameter") = Math.Round(tool(1).DrillDia, 4)
                        dr("T-Diameter") = Math.Round(tool(1).DrillDia, 4)
                    Case "FRONT"
                        If dr("Height") = 0 Then dr("Height") = Math.Round(tool(2).DrillDia, 4)
                        If dr("Width") = 0 Then dr("Width") = Math.Round(tool(2).DrillDia, 4)
                        If dr("C-Diameter") = 0 Then dr("C-Diameter") = Math.Round(tool(2).DrillDia, 4)
                        dr("T-Diameter") = Math.Round(tool(2).DrillDia, 4)
                    Case "BOTTOM"
                        If dr("Height") = 0 Then dr("Height") = Math.Round(tool(3).DrillDia, 4)
                        If dr("Width") = 0 Then dr("Width") = Math.Round(tool(3).DrillDia, 4)
                        If dr("C-Diameter") = 0 Then dr("C-Diameter") = Math.Round(tool(3).DrillDia, 4)
                        dr("T-Diameter") = Math.Round(tool(3).DrillDia, 4)
                    Case "BACK"
                        If dr("Height") = 0 Then dr("Height") = Math.Round(tool(4).DrillDia, 4)
                        If dr("Width") = 0 Then dr("Width") = Math.Round(tool(4).DrillDia, 4)
                        If dr("C-Diameter") = 0 Then dr("C-Diameter") = Math.Round(tool(4).DrillDia, 4)
                        dr("T-Diameter") = Math.Round(tool(4).DrillDia, 4)

                End Select
                dr.EndEdit()
            ElseIf dvFabSeq(i)("FAB").ToString.StartsWith("TRIM") Or dvFabSeq(i)("FAB").ToString.StartsWith("CUT") Or dvFabSeq(i)("FAB").ToString.StartsWith("SAW") Then
                If FabOnly Then Continue For
                Dim StringA As String = dvFabSeq(i)("LENGTH") & "," & dvFabSeq(i)("FAB") & ",0," & dvFabSeq(i)("StickEnd") & ","
                Select Case TEXTRACT(StringA, 2, ",")
                    Case "SAW"
                        ' One SAW row becomes two CUT rows at the same pusher position: TRAIL ends
                        ' the current piece, LEAD begins the next.
                        dr("Type") = "CUT"
                        dr("Location") = dvFabSeq(i)("fab").ToString.Split(",")(2).ToUpper
                        Dim StringB As String = TEXTRACT(StringA & ",", 3, ",")
                        ' The angle field holds two angles split by "|": the first is for the
                        ' trailing cut, the second for the leading cut.
                        dr("Angle") = Val(TEXTRACT(StringB & "|", 1, "|"))
                        dr("StickEnd") = "TRAIL"
                        dr("CutlistID") = dvFabSeq(i)("CutlistID")
                        dr.EndEdit()

                        'If we found a saw, lets add a new row for the cut, the operator doesn't need to do anything special cause it is all in the CMM program.
                        dr = dvReturn.AddNew()
                        dr("Pusher Position") = Math.Round(Val(dvFabSeq(i)("LENGTH")), 3)
                        dr("Type") = "CUT"
                        dr("Location") = dvFabSeq(i)("fab").ToString.Split(",")(2).ToUpper
                        dr("Angle") = Val(TEXTRACT(StringB & "|", 2, "|"))
                        dr("StickEnd") = "LEAD"
                        ' The leading cut is a row of its own, so it takes a FabID too and the
                        ' counter moves on.
                        dr("FabID") = PKeys
                        ' The leading cut starts the next piece, so it takes the next sequence
                        ' row's cutlist; a SAW row therefore needs a row after it.
                        dr("CutlistID") = dvFabSeq(i + 1)("CutlistID")
                        PKeys += 1
                        dr.EndEdit()
                    Case Else   'this is for the normal trims and cuts
                        dr("Type") = TEXTRACT(StringA, 2, ",")
                        dr("Location") = dvFabSeq(i)("fab").ToString.Split(",")(2).ToUpper
                        dr("Angle") = Val(TEXTRACT(StringA & ",", 3, ","))
                        dr("StickEnd") = NullCheckStr(dvFabSeq(i)("StickEnd"))
                        dr("CutlistID") = dvFabSeq(i)("CutlistID")
                        dr.EndEdit()
                End Select
            End If
        Next

        Return dvReturn

' An error is shown and the function returns Nothing, so no list with a row only partly filled is
' handed on.
proc_err:
        SafelyDisplayError(Err.Description, "")
        Exit Function
        Resume
    End Function

    ''' <summary>
    ''' Estimates tool travel for one job row: drill depth plus PreDrillOffset, plus the sideways
    ''' path of the tool centre.
    ''' </summary>
    Function GetInchesTraveled(drvFabData As DataRowView) As Double
        Dim dblReturn As Double

        'Every fab sort of begins some way inside the stick and then drills or cuts to the location.  This function attempts to 
        'quantify that travel distance, assuming any drilling tool begins and ends above the surface and at the exact fab location
        'it is trying to get to.  it will not be exact and maybe not accurate depending on the fab, sometimes the tools will duck
        'out and start from a different place.  This figure is generally used to gauge how long a given fab should take or can be
        'used to examine the dynamics of how a given stick has been machined


        dblReturn = drvFabData("DrillDepth") + PreDrillOffset

        'stages for each tool to traverse if they are activated
        Select Case drvFabData("Type").ToString.ToUpper                    'for each tool trip, add the delta
            ' These types plunge straight down, so only the depth counts.
            Case "DRILL", "STEP", "CTSK"
            Case "RECTANGLE"
                ' Tool-centre perimeter: width 2, height 1, tool 0.25 adds 2*1.75 + 2*0.75 = 5.0.
                dblReturn += ((drvFabData("Width") - drvFabData("T-Diameter")) * 2)
                dblReturn += ((drvFabData("Height") - drvFabData("T-Diameter")) * 2)
            Case "SLOT"
                ' A slot is counted as one pass along each side, not a full loop round it.
                dblReturn += (drvFabData("Width") - drvFabData("T-Diameter"))
                dblReturn += (drvFabData("Height") - drvFabData("T-Diameter"))
            Case "CIRCLE"
                ' Circumference of the tool-centre circle: diameter 1, tool 0.25 adds 0.75 * pi,
                ' about 2.356.
                dblReturn += ((drvFabData("C-Diameter") - drvFabData("T-Diameter")) * Math.PI)
        End Select


        Return dblReturn
    End Function

End Module
