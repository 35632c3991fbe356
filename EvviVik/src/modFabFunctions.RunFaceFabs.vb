Imports EvviVik.Yaskawa
Imports EvviVik.YaskawaInterpolated

Partial Module modFabFunctions


    Public Function RemovePart(Optional ByRef OutFeedCuts As Single = 0) As Boolean
        'this function records a cut part in the cutlist and prints its labels
        Dim LoopX As Integer
        Dim dvID As DataView
        Dim strSQL As String
        Dim LabelText As String
        Dim Barcode As String
        Dim rowctr As Integer

        On Error GoTo FlagError
        'increment the cutlist qty_cut

        If CurScreen = ShowScreenTypes.Fab6FabJob Then
            ' QC parts are counted only on the fab job screen, and the QCType match ignores case.
            If bQCEnabled AndAlso QCType.ToUpper = "PARTS" Then
                CurQCAmount += 1
            End If
            ' The quantity goes to the cut list row currently selected in fgPatternDetails.
            strSQL = "UPDATE CUTLIST SET QTY_CUT = QTY_CUT + " & 1 & " WHERE PKey = " & NullCheckLong(CurctlFab6FabJob.fgPatternDetails.Item(CurctlFab6FabJob.fgPatternDetails.Row, "CutListID")).ToString
            ExecuteSQL(strSQL, DataDB)
        Else
            Return True
        End If

        CurctlFab6FabJob.lblStatus.Text = ""

        If Print_Tags Then
            If (Not FabOnly) OrElse (FabOnly AndAlso bPrintFabOnlyLabels) Then
                If Mfg.ToUpper.Contains("EVLETIA") Or Mfg.ToUpper.Contains("BRIVATIA") Then
                    rowctr = CurctlFab6FabJob.fgPatternDetails.Row
                    ' Raising the count to 2 is written back to FabRun, so it stays for later
                    ' calls.
                    If DoubleLabels And FabRun.LabelQuantity = 1 Then FabRun.LabelQuantity = 2
                    'print the number of labels specified in the cutlist
                    For LoopX = 1 To CInt(FabRun.LabelQuantity)
                        Call PrintStandardEvletiaLabel(NullCheckLong(CurctlFab6FabJob.fgPatternDetails.Item(rowctr, "CutListID")))
                    Next
                Else
                    rowctr = CurctlFab6FabJob.fgPatternDetails.Row
                    strSQL = "SELECT PKey, Remarks, OrderName, FRAMESET, FRAMENAME, PartFunction, STICKID, Barcode" & _
                    " FROM CUTLIST WHERE PKEY = " & NullCheckLong(CurctlFab6FabJob.fgPatternDetails.Item(rowctr, "CutListID")).ToString
                    dvID = GetDataView(strSQL, DataDB, "", True)
                    LabelText = ""
                    Barcode = ""
                    If dvID.Count > 0 Then
                        LabelText = NullCheckStr(dvID.Item(0).Item("REMARKS"))
                        ' REMARKS that already contain "^" are printed as they stand. Otherwise
                        ' eight caret-separated fields are built, e.g.
                        ' "Order^Set^Frame^0^0^Func^Stick^^".
                        If Not LabelText.Contains("^") Then
                            LabelText = NullCheckStr(dvID.Item(0).Item("OrderName")) & "^"
                            LabelText &= NullCheckStr(dvID.Item(0).Item("FRAMESET")) & "^"
                            LabelText &= NullCheckStr(dvID.Item(0).Item("FRAMENAME")) & "^"
                            LabelText &= "0^"  'JOBKEY - NOT USED
                            LabelText &= "0^"  'PARTKEY - NOT USED
                            LabelText &= NullCheckStr(dvID.Item(0).Item("PartFunction")) & "^"
                            LabelText &= NullCheckStr(dvID.Item(0).Item("STICKID")) & "^"
                            LabelText &= "^"
                        End If
                        ' Barcode is STICKID and Barcode joined by "_", e.g. "S12_ABC".
                        Barcode = NullCheckStr(dvID.Item(0).Item("STICKID")) & "_" & NullCheckStr(dvID.Item(0).Item("Barcode"))
                    Else
                        LabelText = ""
                    End If
                    PrintZebraTag(FabRun.PartName, FabRun.OrderName, Val(CurctlFab6FabJob.fgPatternDetails.Item(rowctr, "Length")).ToString, Barcode, LabelText, CurctlFab6FabJob.txtFinish.Text, CurctlFab6FabJob.txtCurrentPattern.Text, NullCheckLong(CurctlFab6FabJob.fgPatternDetails.Item(rowctr, "QTY")), 0, If(dvID.Count > 0, CInt(dvID.Item(0).Item("PKey")), -1))
                    If DoubleLabels Then
                        PrintZebraTag(FabRun.PartName, FabRun.OrderName, Val(CurctlFab6FabJob.fgPatternDetails.Item(rowctr, "Length")).ToString, Barcode, LabelText, CurctlFab6FabJob.txtFinish.Text, CurctlFab6FabJob.txtCurrentPattern.Text, NullCheckLong(CurctlFab6FabJob.fgPatternDetails.Item(rowctr, "QTY")), 0, If(dvID.Count > 0, CInt(dvID.Item(0).Item("Pkey")), -1))
                    End If
                    dvID.Dispose()
                    dvID = Nothing
                End If
            End If
        End If

        If CurctlFab6FabJob.fgPatternDetails.Row = CurctlFab6FabJob.fgPatternDetails.Rows.Count - 1 Then
        End If
        Return True

FlagError:
        Dim strErr As String
        strErr = Err.Description
        Call SafelyDisplayError(strErr, "")
        Return False
        Resume
    End Function

    ''' <summary>
    ''' Measures the remainder, trims an angled end so it can be stored, records the drop and yield,
    ''' then ejects it. Returns False on stop, cancel or error.
    ''' </summary>
    Public Function ManageDrop(ByVal bStoreDrop As Boolean, Optional ByVal bEjectDrop As Boolean = True, Optional ByVal DropLength As Single = 0, Optional ByVal LastCutAngle As Double = 90, Optional ByVal CutType As String = "MITER") As Boolean

        Dim CurDrop As Single
        Dim CurStockSize As Single
        Dim YieldPercent As Single

        On Error GoTo FlagError
        ' Pusher models never eject the drop.
        If (RhinoVersion = RV.vRhinoPusher_1) Or RhinoVersion = RV.vRhinoPusher_2 Then
            bEjectDrop = False
        End If

        Dim DropStart As Single = MASTER_POSITION(mPusher)
' After a halted move, SystemHalt is cleared and the whole trim sequence restarts from here, from
' the pusher position the drop started at.
TryAgain:
        MASTER_POSITION(mPusher) = DropStart
        If SystemHalt Then
            SystemHalt = False
        End If
        ' The angled end is squared off only on miter machines, when storing, with the pusher past
        ' 24 and the last angle more than 0.03 away from 90. Backcuts never get this trim.
        If (bHasMiter) AndAlso (bStoreDrop) AndAlso ((MASTER_POSITION(mPusher) > 24)) AndAlso (Math.Abs(LastCutAngle - 90) > 0.03) AndAlso (Not bBackcut) Then
            'we have to cut the drop to eject it
            If CutType = "MITER" Then
                ' Pulls the target back by the extra length the angle adds across the part, plus
                ' the angled kerf. Bevel cuts use PartHeight, and angles over 90 also take
                ' BevelAdjust.
                MASTER_POSITION(mPusher) -= AngleCutAdd(LastCutAngle, PartDepth, False) + AngleKerf(LastCutAngle, -1)
            Else

                If LastCutAngle > 90 Then
                    MASTER_POSITION(mPusher) -= AngleCutAdd(LastCutAngle, PartHeight, False) + BevelAdjust(LastCutAngle) + AngleKerf(LastCutAngle, -1)
                Else
                    MASTER_POSITION(mPusher) -= AngleCutAdd(LastCutAngle, PartHeight, False) + AngleKerf(LastCutAngle, -1)
                End If
            End If
            Select Case CurScreen
                Case ShowScreenTypes.Fab6FabJob
                    CurctlFab6FabJob.lblStatus.Text = "MOVING TO TRIM DROP"
                Case ShowScreenTypes.Manual
                    If (CurctlManualCutting IsNot Nothing) Then
                        CurctlManualCutting.lblStatusBar.Text = "MOVING TO TRIM DROP"
                    End If
                    If (CurctlManualCuttingStop IsNot Nothing) Then
                        CurctlManualCuttingStop.lblStatusBar.Text = "MOVING TO TRIM DROP"
                    End If
            End Select
            SafeZoneCheckNew(MASTER_POSITION(mPusher))

            SMMove(MASTER_POSITION(0), mPusher, False, False, 0, False)
            If Stop_Button(0) OrElse FabCancel Then
                Halt_ALL_Runs()
                Return False
            End If
            If SystemHalt Then
                GoTo TryAgain
            End If

            If BackUpMove <> 0 Then
                SMMove(BackUpMove, mPusher, False, False, 0, False)
                If Stop_Button(0) OrElse FabCancel Then
                    Halt_ALL_Runs()
                    Return False
                End If
                If SystemHalt Then
                    GoTo TryAgain
                End If

            End If

            Wait(0.2)
            CurDrop = MASTER_POSITION(mPusher)
            Call ExecuteCutorTrim(90, 90, False, False, "MITER", 0)
            If Stop_Button(0) OrElse FabCancel Then
                Halt_ALL_Runs()
                Return False
            End If
            If SystemHalt Then
                GoTo TryAgain
            End If
            ' The drop length is re-read after the square trim, because it is the trimmed
            ' remainder that gets stored.
            CurDrop = MASTER_POSITION(mPusher)
            If Stop_Button(0) Then Return False
            If SystemHalt Then
                GoTo TryAgain
            End If
        ElseIf bBackcut Then
            CurDrop = MASTER_POSITION(mPusher)
            ' When feeding right to left, an angled backcut leaves the drop shorter by the angle's
            ' extra length across FenceOffset.
            If Not FEED_LEFT_TO_RIGHT And (Math.Abs(LastCutAngle - 90) > 0.03) Then
                CurDrop -= AngleCutAdd(LastCutAngle, FenceOffset, False)
            End If
        Else
            ' On stop models the pusher position is not the drop length, so the caller's
            ' DropLength is used.
            If (RhinoVersion = RV.vRhinoStop_1) Or (RhinoVersion = RV.vRhinoStop_2) Then
                CurDrop = DropLength
            Else
                CurDrop = MASTER_POSITION(mPusher)
            End If
        End If

        'If the Drop is Greater than the MinimumLength plus the Slug, Then Store the Drop
        If bStoreDrop Then
            ' Storing is cancelled when CheckForUsableDrop rejects the length.
            bStoreDrop = CheckForUsableDrop(CurDrop, FabRun.PartName, FabRun.Finish)
        End If

        If bStoreDrop And CurScreen = ShowScreenTypes.Fab6FabJob Then
            ' The shown drop is CurDrop less half of Offset(0), held at 0 when negative.
            CurctlFab6FabJob.txtDrop.Text = Format(CurDrop - Offset(0) / 2, UoMformat)  'store the current drop for use
            If Val(CurctlFab6FabJob.txtDrop.Text) < 0 Then
                CurctlFab6FabJob.txtDrop.Text = "0"
            End If
            If Store_Drop(CurDrop, NullCheckLong(CurctlFab6FabJob.fgPatternDetails.Item(1, "QTY")).ToString, FabRun.PartName, CurctlFab6FabJob.txtFinish.Text, 0, 0) Then
                ' Yield counts one kerf per pattern row plus one. For example, drop 20, min length
                ' 24, STrim 0.5, 3 rows and kerf 0.125 give (44 - 0.5 - 0.5) / 44 = 97.7%.
                CurctlFab6FabJob.txtYield.Text = Format((Val(CurctlFab6FabJob.txtDrop.Text) + Val(CurctlFab6FabJob.txtMinLength.Text) - STrim - (((CurctlFab6FabJob.dvPatternDetails.Count()) + 1) * Saw_Kerf)) / (Val(CurctlFab6FabJob.txtDrop.Text) + Val(CurctlFab6FabJob.txtMinLength.Text)), "00.0%")
            Else
                ' When Store_Drop returns False, yield is worked from the stock size less STrim
                ' instead. For example, stock 144, STrim 1 and drop 20 give (143 - 20) / 143 =
                ' 86.0%.
                CurStockSize = CSng(Val(CurctlFab6FabJob.txtStockSize.Text)) - STrim
                YieldPercent = (CurStockSize - CSng(Val(CurctlFab6FabJob.txtDrop.Text))) / CurStockSize
                CurctlFab6FabJob.txtYield.Text = Format(YieldPercent, "00.0%")
            End If
            YieldPercent = CSng(Val(Left(CurctlFab6FabJob.txtYield.Text, Len(CurctlFab6FabJob.txtYield.Text) - 1))) / 100 ' eliminate percent sign at right of text
        End If
' A halt during ejection retries only the eject steps.
TryAgainEject:
        SystemHalt = False
        If bEjectDrop Then
            If bHasMiter Then SMMove(0.25, mStroke, False, False, 0, False)
            If bHasDrills Then ParkDrills("")
            ' The trap door opens only on v1400 and v145, with the pusher strictly between 3 and
            ' 16.
            If (MASTER_POSITION(mPusher) < 16) And (MASTER_POSITION(mPusher) > 3) And (RhinoVersion = RV.v1400 Or RhinoVersion = RV.v145) Then
                TurnOnOutput(TRAP_DOOR)
                Wait(0.25)
            End If
            ' With a negative MinDim, the pusher first returns to 0 at home velocity. Only v1400
            ' then goes on to MinDim + 0.125.
            If MinDim(mPusher) < 0 Then  'Which will happen on center pivot models 
                SMMove(0, mPusher, False, False, Home_Velocity(mPusher), True)  'Get Close with regular Move Command using HomeVelocity
                If RhinoVersion = RV.v1400 Then
                    SMMove(MinDim(mPusher) + 0.125, mPusher, False, False, Home_Velocity(mPusher), False)  'Go the last little bit with Validation Turned OFF using HomeVelocity
                End If
            Else
                ' Re-homes and then pushes 10 past the drop so it clears.
                SET_HOME()  'making sure we are still homed
                SMMove(CurDrop + 10, mPusher, False, False, 0, True)
            End If
            If Stop_Button(0) Then Return False
            If SystemHalt Then
                GoTo TryAgainEject
            End If
        End If

        Return True
FlagError:
        Dim strErr As String
        strErr = Err.Description
        Call SafelyDisplayError(strErr, "")
        Return False
        Resume
    End Function

    Public Sub Halt_ALL_Runs()
        'this procedure halts all moves and resets the loader flags

        On Error GoTo FlagError
        Call ParkDrills("")
        modMain.AllDrillsOff()
        Call modMain.AllClampsOff()
        If bHasMiter Then SMMove(0.25, mStroke, False, False, 0, False)
        SMHalt(mPusher, False)
        If CurScreen = ShowScreenTypes.Fab6FabJob Then
            CurctlFab6FabJob.lblStatus.Text = "PATTERN STOPPED"
        ElseIf CurScreen = ShowScreenTypes.Manual Then
            CurctlManualCutting.lblStatusBar.Text = "PATTERN STOPPED"
        End If

        ' Clearing these flags makes the loader count as off and unloaded after a stop.
        LOADER_TURNED_ON = False
        AUTO_LOADER_LOADED = False

        Exit Sub
FlagError:
        Dim strErr As String
        strErr = Err.Description
        Call SafelyDisplayError(strErr, "")
        Exit Sub
        Resume
    End Sub

    ''' <summary>
    ''' The fab job's face routines: SmarterFab_Engine2 runs each on its face's thread (and again
    ''' for the rows flagged HasCollision), SingleThreadEngine one after another. Each drills its
    ''' face's rows (RunFaceFabs) and clears the face's running flag when it leaves.
    ''' </summary>
    Public Sub RunTopFabs(ByVal dvTopFabs As DataView)
        RunFaceFabs(dvTopFabs, "TOP")
        bTopRunning = False
    End Sub
    Public Sub RunBottomFabs(ByVal dvBottomFabs As DataView)
        RunFaceFabs(dvBottomFabs, "BOTTOM")
        bBottomRunning = False
    End Sub
    Public Sub RunFrontFabs(ByVal dvFrontFabs As DataView)
        RunFaceFabs(dvFrontFabs, "FRONT")
        bFrontRunning = False
    End Sub
    Public Sub RunBackFabs(ByVal dvBackFabs As DataView)
        RunFaceFabs(dvBackFabs, "BACK")
        bBackRunning = False
    End Sub

    ''' <summary>
    ''' Machines each row of the face that is not yet IsComplete as the drill calibration drills
    ''' its holes: the head goes along to its Y tool index plus the row's YShift and across to its
    ''' tool index plus XPosition (ZPosition on FRONT and BACK); once SmarterFab_Engine2's pusher
    ''' thread (FabThreads(0)) has brought the part in position, the spindle axis comes to the part
    ''' surface less PreDrillOffset, goes DrillDepth past the surface at the tool's feed (a CTSK
    ''' to the countersink's depth from the tool's StepLen and CSAngle, as GetExtremePoints takes
    ''' it), routs a CIRCLE, SLOT or RECTANGLE with the tool's StepFeed round that centre, or runs
    ''' a PATTERN's path from there (RunPattern), and parks 0.125 inside its minimum. DRILL and
    ''' STEP rows only plunge. The surface is the spindle axis's tool index less the tool length
    ''' and the chuck, less ZPosition (TOP) or XPosition (FRONT), plus ZPosition (BOTTOM) or
    ''' XPosition (BACK). Each row gets its StartTime, and once machined its EndTime and
    ''' IsComplete, in the fab list (UpdateFabLog). A stop, cancel or halt leaves at once with the
    ''' rest open, for the engine to stop or run them again.
    ''' </summary>
    Private Sub RunFaceFabs(ByVal dvFabs As DataView, ByVal Location As String)
        Dim ToolNo As Integer = HeadToolIndex(Location)
        Dim mAcross, mAlong, mSpindle As Integer
        Dim sAcross As String = "XPosition"
        Dim sSurface As String = "ZPosition"
        Dim Sign As Integer = -1
        Dim Surface, Depth, Across, Along, Radius, HalfHeight, HalfWidth As Single

        On Error GoTo Error_Handler
        Select Case Location
            Case "TOP" : mAcross = mTX : mAlong = mTY : mSpindle = mTZ
            Case "FRONT" : mAcross = mFZ : mAlong = mFY : mSpindle = mFX : sAcross = "ZPosition" : sSurface = "XPosition"
            Case "BOTTOM" : mAcross = mBX : mAlong = mBY : mSpindle = mBZ : Sign = 1
            Case "BACK" : mAcross = mBackZ : mAlong = mBackY : mSpindle = mBackX : sAcross = "ZPosition" : sSurface = "XPosition" : Sign = 1
        End Select

        For i As Integer = 0 To dvFabs.Count - 1
            If dvFabs(i)("IsComplete") = True Then Continue For
            UpdateFabLog(dvFabs(i)("FabID"), Now.ToString("MM/dd/yyyy HH:mm:ss"))
            Surface = ToolIndex(mSpindle) - tool(ToolNo).DrillLen - chuck(ToolNo).Dim2 + Sign * dvFabs(i)(sSurface)
            Depth = dvFabs(i)("DrillDepth")
            If dvFabs(i)("Type") = "CTSK" Then Depth = tool(ToolNo).StepLen + ((Depth - tool(ToolNo).DrillDia) / 2) / Math.Tan((tool(ToolNo).CSAngle / 2) * (Math.PI / 180))
            Along = ToolIndex(mAlong) + dvFabs(i)("YShift")
            Across = ToolIndex(mAcross) + dvFabs(i)(sAcross)
            SMDualMove(mAlong, Along, mAcross, Across)
            If CurctlFab6FabJob.FabThreads.Count > 0 Then CurctlFab6FabJob.FabThreads(0).Join()
            If Stop_Button(0) Or FabCancel Or SystemHalt Then Exit Sub
            SMMove(Surface - PreDrillOffset, mSpindle)
            If Stop_Button(0) Or FabCancel Or SystemHalt Then Exit Sub
            If dvFabs(i)("Type") = "PATTERN" Then
                RunPattern(dvFabs(i), Surface - PreDrillOffset, Surface + Depth, Across, Along, 1, 0)
            Else
                SMDrillMove(mSpindle, Surface + Depth, tool(ToolNo).DrillFeed, tool(ToolNo).DrillRPM)
            End If
            If Stop_Button(0) Or FabCancel Or SystemHalt Then Exit Sub
            Select Case dvFabs(i)("Type")
                Case "CIRCLE"
                    ' RoutCircle starts on the circle at 90 degrees, along the co-axis.
                    Radius = (dvFabs(i)("C-Diameter") - dvFabs(i)("T-Diameter")) / 2
                    SMDrillMove(mAlong, Along + Radius, tool(ToolNo).StepFeed, tool(ToolNo).DrillRPM)
                    RoutCircle(mAcross, Radius, tool(ToolNo).StepFeed)
                Case "SLOT"
                    ' One pass to each end of the tool-centre slot, Height across and Width along.
                    HalfHeight = (dvFabs(i)("Height") - dvFabs(i)("T-Diameter")) / 2
                    HalfWidth = (dvFabs(i)("Width") - dvFabs(i)("T-Diameter")) / 2
                    RoutSlot(mAcross, Across - HalfHeight, tool(ToolNo).StepFeed, tool(ToolNo).DrillRPM, -1, mAlong, Along - HalfWidth, tool(ToolNo).StepFeed, tool(ToolNo).DrillRPM)
                    RoutSlot(mAcross, Across + HalfHeight, tool(ToolNo).StepFeed, tool(ToolNo).DrillRPM, -1, mAlong, Along + HalfWidth, tool(ToolNo).StepFeed, tool(ToolNo).DrillRPM)
                Case "RECTANGLE"
                    RoutRectangleCenter(Location, dvFabs(i)("Width") - dvFabs(i)("T-Diameter"), dvFabs(i)("Height") - dvFabs(i)("T-Diameter"), tool(ToolNo).StepFeed, tool(ToolNo).DrillRPM, True)
            End Select
            If Stop_Button(0) Or FabCancel Or SystemHalt Then Exit Sub
            SMMove(MinDim(mSpindle) + 0.125, mSpindle)
            UpdateFabLog(dvFabs(i)("FabID"), "", Now.ToString("MM/dd/yyyy HH:mm:ss"))
        Next
        Exit Sub

Error_Handler:
        SafelyDisplayError(Err.Description, "")
    End Sub
    Public Sub FabClampsOn()
        'this routine checks to see if a part is in position under the FabClamp and turns it on
        Dim swClampTimer As System.Diagnostics.Stopwatch
        swClampTimer = New System.Diagnostics.Stopwatch
        ' Runs only when neither fab clamp is already on. Rollers engage first, then the clamps
        ' after a 500 ms pause.
        If Output_Array(CLAMP_F_IN) = False And Output_Array(CLAMP_F_OUT) = False Then
            If FabEyeIN() And SMPosition(mPusher, False) > SawToHFabIn Then
                TurnOnOutput(ROLL_F_IN)
            Else
                ' With no eye signal, the in-roller engages once the part's tail is short of
                ' SawToHFabIn and the pusher is past it. A zero distance skips this check.
                If SawToHFabIn <> 0 AndAlso (MASTER_POSITION(mPusher) - FabRun.CurrentPartLength < SawToHFabIn) And SMPosition(mPusher, False) > SawToHFabIn Then
                    TurnOnOutput(ROLL_F_IN)
                End If
            End If
            If FabEyeOUT() Then
                TurnOnOutput(ROLL_F_OUT)
            Else
                ' Position-based engagement needs both a known part length and a nonzero distance.
                If Not FabRun.CurrentPartLength = 0 AndAlso Not SawToHFabOut = 0 Then
                    If MASTER_POSITION(mPusher) - FabRun.CurrentPartLength < SawToHFabOut Then
                        TurnOnOutput(ROLL_F_OUT)
                    End If
                End If
            End If
            System.Threading.Thread.Sleep(500)
            If Not SawToVFabIn = 0 Then
                If MASTER_POSITION(mPusher) > SawToVFabIn Then
                    TurnOnOutput(CLAMP_F_IN)
                End If
            Else
                ' Without a SawToVFabIn setting, the in-clamp falls back to the drill offset plus
                ' 5.
                If MASTER_POSITION(mPusher) > SAW_TO_DRILL_OFFSET + 5 Then
                    TurnOnOutput(CLAMP_F_IN)
                End If
            End If
            If FabEyeOUT() Then
                TurnOnOutput(CLAMP_F_OUT)
            Else
                If Not FabRun.CurrentPartLength = 0 Then
                    If MASTER_POSITION(mPusher) - FabRun.CurrentPartLength < SawToVFabOut Then
                        TurnOnOutput(CLAMP_F_OUT)
                    End If
                End If
            End If
        End If
    End Sub
    Public Sub CheckPusherPosition()
        'this just makes sure the Pusher is where we expect it to be
        'since we'd like to deal with binding material
        'the move has to check regularly for stall
        Dim intCounter As Integer
        On Error GoTo FlagError
        intCounter = 0
        swCheckPusherTimeOut.Restart()
CheckPusherPosition:
        ' Demo mode always reports the pusher in position.
        If Demo Then
            bPusherInPosition = True
            Exit Sub
        End If
        ' Polls every 100 ms until the actual pusher position is within 0.125 of MASTER_POSITION.
        ' A stop or halt leaves bPusherInPosition False.
        Do While Math.Abs(SMPosition(mPusher, False) - MASTER_POSITION(mPusher)) > 0.125
            bPusherInPosition = False
            System.Threading.Thread.Sleep(100)
            If SMStop(0, False) Then Exit Sub
            If Stop_Button(0) Or SystemHalt Then
                Exit Sub
            End If
            ' On timeout the move is reissued up to four times. A further timeout raises the stop
            ' flags so callers abandon the run.
            If swCheckPusherTimeOut.Elapsed.TotalSeconds > dCheckPusherTimeOut Then
                GoTo PusherDidNotGetToPosition
            End If
        Loop
        ' The backup move runs at 1.75 times normal velocity once the position is reached.
        ' bJustBackedUp records it.
        If Not BackUpMove = 0 Then
            SMVelMove(BackUpMove, mPusher, Vel(mPusher) * 1.75, False, False, -1)
            If SMStop(0, False) Then Exit Sub
            If Stop_Button(0) Or SystemHalt Then
                Exit Sub
            End If
            bJustBackedUp = True
        End If
        bPusherInPosition = True
        Exit Sub
PusherDidNotGetToPosition:
        If intCounter > 3 Then
            Call OPTMSG("PUSHER FAILED TO GET TO POSITION", False)
            Stop_Button(0) = True
            SystemHalt = True
            Exit Sub
        End If
        SMMove(MASTER_POSITION(mPusher), mPusher, False, False, 0, False)
        If SMStop(0, False) Then Exit Sub
        If Stop_Button(0) Or SystemHalt Then
            Exit Sub
        End If
        intCounter += 1
        GoTo CheckPusherPosition
FlagError:
        Dim strErr As String
        strErr = Err.Description
        Call SafelyDisplayError(strErr, "")
        Exit Sub
        Resume
        Resume Next
    End Sub

End Module
