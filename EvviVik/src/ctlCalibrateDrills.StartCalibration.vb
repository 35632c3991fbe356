' Runs one drill calibration cycle on a piece of stock. It checks the form, builds a sorted list
' of drill, trim and cut operations, then loads, measures and clamps the stock. It then steps the
' pusher through the list and runs each station's tap, drill and dimple sequence or a saw cut.
' Motion code shares three global flags, Stop_Button(0), FabCancel and SystemHalt, which are
' checked after almost every move. Stop or cancel halts all runs and resets the form, while
' SystemHalt repeats the current step. When tapping is on, the cycle corrects a station's
' ToolIndex by the gap between the found surface and the estimated one.
Imports EvviVik.CalibrateModels
Imports EvviVik.modTPSGlobals


Imports C1.Win.C1FlexGrid


Partial Public Class ctlCalibrateDrills
    Inherits BaseUC
    ''' <summary>
    ''' Disables the whole control while it runs, and every exit path sets Me.Enabled back to True.
    ''' Abort paths also call Halt_ALL_Runs and ResetControls. The normal end instead leaves the
    ''' form set for entering measured values.
    ''' </summary>
    Private Sub StartCalibration()
        ' Any runtime error jumps to L2, for example CSng failing on non-numeric height or depth
        ' text. L2 shows the message and re-enables the control but does not call Halt_ALL_Runs or
        ' ResetControls.
        On Error GoTo L2

        Dim MeasuredLength As Single
        Dim TrimLength As Single
        Dim RPackPosition As Single
        Dim PusherPosition As Single
        Dim CutLength As Single

        Dim BottomVelocity As Single
        Dim TopVelocity As Single
        Dim FrontVelocity As Single
        Dim BackVelocity As Single
        ' dr is reused for every row added to CalDataView, so it always refers to the most
        ' recently added row.
        Dim dr As DataRowView = Nothing
        ' Offset is added into the X-side targets of each station step and is reset to 0 whenever
        ' a drill row clamps the stock.
        Dim Offset As Single
        Dim ErrMsg As String
        Dim Begin_Cal As Boolean
        ' The control stays disabled until one of the exit paths below re-enables it, so no form
        ' input can start a second cycle mid-motion.
        Me.Enabled = False
        ' Stop, cancel and halt flags left from an earlier run are cleared first. Otherwise the
        ' first flag check after LoadMachine would end the cycle at once.
        If SystemHalt = True Then SystemHalt = False
        If Stop_Button(0) = True Then Stop_Button(0) = False
        If FabCancel = True Then FabCancel = False
        ' CSng raises an error on text that isn't a number, which routes to L2. The other fields
        ' are read with Val, which gives 0 for such text instead.
        PartHeight = CSng(txtHeight.Text)
        PartDepth = CSng(txtDepth.Text)

        ' With a cut length of 0 no CUT rows are ever added, so only a single part can be
        ' requested. For example, Qty 3 with cut length 0 is rejected here before anything moves.
        If Val(txtCutLength.Text) = 0 And Val(txtQty.Text) > 1 Then
            ErrMsg = "QUANTITY MUST BE 1 IF CUT LENGTH IS 0"
            OPTMSG(ErrMsg, False)
            Me.Enabled = True
            ResetControls()
            Exit Sub
        End If

        ' An empty or zero saw setting defaults to 1 on machines with a miter saw and to 3
        ' otherwise. The value is written back to the text box so the form and Sawfeed agree.
        If NullCheckNum(Val(txtSawSetting.Text)) = 0 Then
            If bHasMiter = True Then
                txtSawSetting.Text = "1"
            Else
                txtSawSetting.Text = "3"
            End If
        End If

        ' Sawfeed is read from the text box after any default was written, so it is never 0 here
        ' unless the box holds a value that reads as 0 after defaulting.
        Sawfeed = NullCheckNum(Val(txtSawSetting.Text))

        ' CalDataView holds one row per operation. Drill rows (TOP, FRONT, BOTTOM, BACK) carry X,
        ' Y, Z and Depth from the form, while TRIM and CUT rows carry only Y.
        Dim CalDataView = CreateDataView("Location, X, Y, Z, Depth", "S,D,D,D,D")
        Dim CutOffYPosition As Single

        'Setup drill calibration datatable
        If tsTopON.Checked = True Then
            ' Each enabled station unlocks its measured-value fields and must have a tool
            ' selected. A missing tool name ends the routine before any axis moves.
            txtTopMeasuredX.Enabled = True
            txtTopMeasuredY.Enabled = True
            txtTopDimpleDepth.Enabled = True
            If cboToolNameTOP.Text = "" Then
                ErrMsg = "SELECT A TOP TOOL"
                OPTMSG(ErrMsg, False)
                Me.Enabled = True
                ResetControls()
                Exit Sub
            End If
            ' AddNew followed by EndEdit commits the row to the view. At this point Y is still the
            ' hole position as typed on the form; it becomes a pusher position only after the
            ' stock is measured.
            dr = CalDataView.AddNew
            dr("Location") = "TOP"
            dr("X") = Val(txtTopX.Text)
            dr("Y") = Val(txtTopY.Text)
            dr("Z") = Val(txtTopZ.Text)
            dr("Depth") = Val(txtTopDepth.Text)
            dr.EndEdit()
        Else
            txtTopMeasuredX.Enabled = False
            txtTopMeasuredY.Enabled = False
            txtTopDimpleDepth.Enabled = False
        End If

        ' Front, bottom and back follow the same pattern as top, each adding at most one
        ' first-part row.
        If tsFrontON.Checked = True Then
            txtFrontMeasuredY.Enabled = True
            txtFrontMeasuredZ.Enabled = True
            txtFrontDimpleDepth.Enabled = True
            If cboToolNameFront.Text = "" Then
                ErrMsg = "SELECT A FRONT TOOL"
                OPTMSG(ErrMsg, False)
                Me.Enabled = True
                ResetControls()
                Exit Sub
            End If
            dr = CalDataView.AddNew
            dr("Location") = "FRONT"
            dr("X") = Val(txtFrontX.Text)
            dr("Y") = Val(txtFrontY.Text)
            dr("Z") = Val(txtFrontZ.Text)
            dr("Depth") = Val(txtFrontDepth.Text)
            dr.EndEdit()
        Else
            txtFrontMeasuredY.Enabled = False
            txtFrontMeasuredZ.Enabled = False
            txtFrontDimpleDepth.Enabled = False
        End If


        If tsBottomON.Checked = True Then
            txtBottomMeasuredX.Enabled = True
            txtBottomMeasuredY.Enabled = True
            If cboToolNameBottom.Text = "" Then
                ErrMsg = "SELECT A BOTTOM TOOL"
                OPTMSG(ErrMsg, False)
                Me.Enabled = True
                ResetControls()
                Exit Sub
            End If
            dr = CalDataView.AddNew
            dr("Location") = "BOTTOM"
            dr("X") = Val(txtBottomX.Text)
            dr("Y") = Val(txtBottomY.Text)
            dr("Z") = Val(txtBottomZ.Text)
            dr("Depth") = Val(txtBottomDepth.Text)
            dr.EndEdit()
        Else
            txtBottomMeasuredX.Enabled = False
            txtBottomMeasuredY.Enabled = False
            txtBottomDimpleDepth.Enabled = False
        End If

        If tsBackON.Checked = True Then
            txtBackMeasuredY.Enabled = True
            txtBackMeasuredZ.Enabled = True
            txtBackDimpleDepth.Enabled = True
            If cboToolNameBack.Text = "" Then
                ErrMsg = "SELECT A BACK TOOL"
                OPTMSG(ErrMsg, False)
                Me.Enabled = True
                ResetControls()
                Exit Sub
            End If
            dr = CalDataView.AddNew
            dr("Location") = "BACK"
            dr("X") = Val(txtBackX.Text)
            dr("Y") = Val(txtBackY.Text)
            dr("Z") = Val(txtBackZ.Text)
            dr("Depth") = Val(txtBackDepth.Text)
            dr.EndEdit()
        Else
            txtBackMeasuredY.Enabled = False
            txtBackMeasuredZ.Enabled = False
            txtBackDimpleDepth.Enabled = False
        End If

        ' The collision check sees only the first part's drill rows, since saw rows and rows for
        ' further parts are added after measuring. A failure halts all runs and resets the form
        ' before the stock is loaded.
        If Not CheckForCalibrateCollisions(CalDataView) Then
            Halt_ALL_Runs()
            Me.Enabled = True
            ResetControls()
            Exit Sub
        End If

' Retry point. A SystemHalt during loading, measuring or clamping sends control back here, and the
' stock is loaded and measured again from the start.
L:
        If SystemHalt = True Then SystemHalt = False And FabCancel = False

        ' RPackPosition is the loading position for the pusher, stock size plus Backup, and it is
        ' reused at the end to send the pusher back. Example: stock 240 and Backup 2 give 242.
        RPackPosition = Val(txtStockSize.Text) + Backup

        ' Each check first tests stop or cancel, which aborts, and only then SystemHalt, which
        ' restarts from L.
        If Stop_Button(0) = True Or FabCancel = True Then
            Halt_ALL_Runs()
            Me.Enabled = True
            ResetControls()
            Exit Sub
        End If
        If SystemHalt = True Then GoTo L
        LoadMachine(RPackPosition, Val(txtStockSize.Text), False)
        If Stop_Button(0) = True Or FabCancel = True Then
            Halt_ALL_Runs()
            Me.Enabled = True
            ResetControls()
            Exit Sub
        End If
        If SystemHalt = True Then GoTo L
        ' The pusher position right after loading is the reference that Measure and
        ' InfeedClampPart work from.
        PusherPosition = SMPosition(mPusher)
L3:

        ' Measure returns -1 when it fails; any other value is the stock length used for every Y
        ' computed below.
        Dim length As Single = Measure(PusherPosition, txtStockSize.Text)

        If length = -1 Then
            ' On a failed measure, stop or cancel aborts and SystemHalt retries from L. With no
            ' flag set the routine still halts all runs and ends.
            If Stop_Button(0) = True Or FabCancel = True Then
                Halt_ALL_Runs()
                Me.Enabled = True
                ResetControls()
                Exit Sub
            End If
            If SystemHalt = True Then GoTo L
            Halt_ALL_Runs()
            Me.Enabled = True
            ResetControls()
            Exit Sub
        End If

        ' The measured length is shown on the form and stored in FabRun.CurrentPartLength, which
        ' the TRIM and CUT steps overwrite later.
        MeasuredLength = length
        FabRun.CurrentPartLength = length
        txtMeasuredLength.Text = length
' If clamping fails, stop or cancel halts all runs and SystemHalt retries from L. Any other
' failure returns without calling Halt_ALL_Runs.
L4:
        '======= STOCK MEASUREMENT ROUTINE
        If InfeedClampPart(PusherPosition, length) = False Then
            If Stop_Button(0) = True Or FabCancel = True Then
                Halt_ALL_Runs()
                Me.Enabled = True
                ResetControls()
                Exit Sub
            End If
            If SystemHalt = True Then GoTo L
            Me.Enabled = True
            ResetControls()
            Exit Sub
        End If

        ' TRIM and CUT rows are computed directly as pusher positions and are skipped by the
        ' conversion loop below. Example: length 100 and trim 1 put TRIM at Y 99.
        dr = CalDataView.AddNew
        dr("Location") = "TRIM"
        dr("Y") = length - Val(txtTrim.Text)
        dr.EndEdit()

        ' The first cut sits one part length plus the kerf behind the trimmed end. Example: length
        ' 100, trim 1, cut 20 and a Saw_Kerf of 0.1 put CUT at 78.9.
        If Val(txtCutLength.Text) > 0 Then
            dr = CalDataView.AddNew
            dr("Location") = "CUT"
            CutOffYPosition = length - Val(txtTrim.Text) - Val(txtCutLength.Text) - Saw_Kerf
            dr("Y") = CutOffYPosition
            dr.EndEdit()
        End If

        Dim i As Integer

        ' For each further part i, each enabled station gets a copy of its first-part row shifted
        ' by i times (cut length plus Saw_Kerf). Another CUT row follows one part length further
        ' along. Example with cut 20 and kerf 0.1: TOP Y 5 becomes 25.1 for i = 1 and 45.2 for i =
        ' 2, and the cuts land at 58.8 and 38.7.
        If Val(txtQty.Text) > 1 Then
            For i = 1 To Val(txtQty.Text) - 1
                If tsTopON.Checked = True Then
                    dr = CalDataView.AddNew
                    dr("Location") = "TOP"
                    dr("X") = Val(txtTopX.Text)
                    dr("Y") = Val(txtTopY.Text) + ((Val(txtCutLength.Text) + Saw_Kerf) * i)
                    dr("Z") = Val(txtTopZ.Text)
                    dr("Depth") = Val(txtTopDepth.Text)
                End If

                If tsFrontON.Checked = True Then
                    dr = CalDataView.AddNew
                    dr("Location") = "FRONT"
                    dr("X") = Val(txtFrontX.Text)
                    dr("Y") = Val(txtFrontY.Text) + ((Val(txtCutLength.Text) + Saw_Kerf) * i)
                    dr("Z") = Val(txtFrontZ.Text)
                    dr("Depth") = Val(txtFrontDepth.Text)
                End If

                If tsBottomON.Checked = True Then
                    dr = CalDataView.AddNew
                    dr("Location") = "BOTTOM"
                    dr("X") = Val(txtBottomX.Text)
                    dr("Y") = Val(txtBottomY.Text) + ((Val(txtCutLength.Text) + Saw_Kerf) * i)
                    dr("Z") = Val(txtBottomZ.Text)
                    dr("Depth") = Val(txtBottomDepth.Text)
                End If

                If tsBackON.Checked = True Then
                    dr = CalDataView.AddNew
                    dr("Location") = "BACK"
                    dr("X") = Val(txtBackX.Text)
                    dr("Y") = Val(txtBackY.Text) + ((Val(txtCutLength.Text) + Saw_Kerf) * i)
                    dr("Z") = Val(txtBackZ.Text)
                    dr("Depth") = Val(txtBackDepth.Text)
                End If
                If Val(txtCutLength.Text) > 0 Then
                    dr = CalDataView.AddNew
                    dr("Location") = "CUT"
                    ' CutOffYPosition carries the previous cut forward, so each pass places its
                    ' cut exactly one part plus kerf beyond the last one.
                    dr("Y") = CutOffYPosition - Val(txtCutLength.Text) - Saw_Kerf
                    CutOffYPosition = CutOffYPosition - Val(txtCutLength.Text) - Saw_Kerf
                End If
                dr.EndEdit()
            Next i
        End If

        Dim j As Integer

        ' Converts each drill row's Y from a distance along the part into a pusher position, using
        ' the measured length, SAW_TO_DRILL_OFFSET, the trim and a fixed 0.5. Example: length 100,
        ' offset 10, Y 5 and trim 1 give 100 + 10 - 5 - 1 - 0.5 = 103.5.
        For j = 0 To CalDataView.Count - 1
            If CalDataView(j).Item("Location") <> "TRIM" And CalDataView(j).Item("Location") <> "CUT" Then
                CalDataView(j)("Y") = length + SAW_TO_DRILL_OFFSET - CalDataView(j)("Y") - Val(txtTrim.Text) - 0.5
            End If
        Next

        ' Sorting by Y descending interleaves drill, trim and cut rows, so they run from the
        ' largest pusher position to the smallest. Every index below reads through the sorted
        ' view.
        CalDataView.Sort = "Y DESC"

        ' Each row runs in two Do blocks that end with Exit Do: the first positions the pusher and
        ' the second runs the row's operation. Continue Do repeats only its own block after a
        ' SystemHalt, and the flag is cleared at the top of the block.
        For i = 0 To CalDataView.Count - 1
            Do
                If SystemHalt = True Then SystemHalt = False
                ' A row within 0.003 of the previous row's Y reuses the pusher move and clamping
                ' already done, so stations drilling at one position don't reposition the stock.
                ' Example: rows at 103.5 and 103.501 share one move.
                If i = 0 Or (i > 0 AndAlso Math.Abs(CalDataView(i)("Y") - CalDataView(i - 1)("Y")) > 0.003) Then
                    ' MASTER_POSITION(0) keeps the pusher target. The TRIM and CUT steps later
                    ' copy it into FabRun.CurrentPartLength.
                    MASTER_POSITION(0) = CalDataView(i)("Y")
                    ' Vertical clamps are released before the safe-zone check and the pusher move.
                    ' They are turned back on only for drill rows, after the move completes.
                    VerticalClampsOff()
                    SafeZoneCheckNew(MASTER_POSITION(0))
                    SMMove(MASTER_POSITION(0), mPusher, False, False)

                    If Stop_Button(0) = True Or FabCancel = True Then
                        Halt_ALL_Runs()
                        Me.Enabled = True
                        ResetControls()
                        Exit Sub
                    ElseIf SystemHalt Then
                        Continue Do
                    End If
                    ' A nonzero BackUpMove sends the pusher to that position, with a 0.25 wait
                    ' before and after the move.
                    If BackUpMove <> 0 Then
                        lblStatus.Text = "BACKING PUSHER OUT OF SAFE ZONE!"
                        Wait(0.25)
                        SMMove(BackUpMove, mPusher)
                        If Stop_Button(0) = True Or FabCancel = True Then
                            Halt_ALL_Runs()
                            Me.Enabled = True
                            ResetControls()
                            Exit Sub
                        ElseIf SystemHalt Then
                            Continue Do
                        End If
                        Wait(0.25)
                    End If

                    ' Saw rows leave the clamps off; drill rows clamp the stock before any tool
                    ' approaches it.
                    If CalDataView(i)("Location") <> "CUT" Then
                        FabClampsOn()
                        Offset = 0
                    End If
                End If
                Exit Do
            Loop

            Do
                If SystemHalt = True Then SystemHalt = False
                ' Each row's operation starts by parking the drills, including every SystemHalt
                ' retry, so each station begins from the parked state.
                ParkDrills()

                Select Case CalDataView(i)("Location")
                    Case "TOP"
                        ' Every station follows the same order. It places the cross axes with the
                        ' side axis 0.5 past its index and estimates where the drill meets the
                        ' part, then optionally taps to find it. Next it drills the hole and
                        ' retracts, moves the side axis onto its index for a dimple 0.02 past the
                        ' surface, retracts, stops the spindle and parks the cross axes.
                        SMDualMove(mTY, ToolIndex(mTY) + 0.5, mTX, ToolIndex(mTX) + CalDataView(i)("X") + Offset)
                        If Stop_Button(0) = True Or FabCancel = True Then
                            Halt_ALL_Runs()
                            Me.Enabled = True
                            ResetControls()
                            Exit Sub
                        ElseIf SystemHalt = True Then
                            Continue Do
                        End If
                        ' GetFabData fills tool(1) and chuck(1) from the selected tool and chuck.
                        ' Slots 1 to 4 serve top, front, bottom and back, and their DrillLen,
                        ' Dim2, DrillRPM and DrillFeed drive the moves below.
                        GetFabData(cboToolNameTOP.Text, 1, cboHSKChuckTOP.Text)
                        ' The estimated contact point on Z is the axis index minus drill length,
                        ' the row's Z and the chuck's Dim2. Example: index 20, drill length 3, Z 1
                        ' and Dim2 2 give 14.
                        EstimatedPosition = ToolIndex(mTZ) - tool(1).DrillLen - CalDataView(i)("Z") - chuck(1).Dim2
                        ' With tapping on, SMFindPart puts the found position in TapPosition. The
                        ' gap from the estimate is added to ToolIndex(mTZ) unless Demo is set, and
                        ' this correction is the calibration result. Example: estimate 14 and a
                        ' tap at 14.05 give Delta 0.05, so an index of 20 becomes 20.05.
                        If tsTopTap.Checked = True Then
                            lblStatus.Text = "TAPPING TOP"
                            SMFindPart(mTZ, 0.5, TapPosition, TopTorque)
                            If Stop_Button(0) Then
                                lblStatus.Text = "CALIBRATION STOPPED"
                                Halt_ALL_Runs()
                                Me.Enabled = True
                                ResetControls()
                                Exit Sub
                            ElseIf SystemHalt = True Then
                                Continue Do
                            End If
                            lblStatus.Text = "CALIBRATING TOP..."
                            Delta = TapPosition - EstimatedPosition
                            If Demo = False Then ToolIndex(mTZ) = ToolIndex(mTZ) + Delta
                            lblStatus.Text = "MOVING TOP TO PRE-DRILL POSITION"
                            ' A tapped drill backs off from where it stopped; an untapped one goes
                            ' to the estimate minus PreDrillOffset. Either way the hole starts
                            ' PreDrillOffset short of the surface.
                            SMMove(SMPosition(mTZ) - PreDrillOffset, mTZ)
                        Else
                            lblStatus.Text = "MOVING TOP TO PRE-DRILL POSITION"
                            SMMove(EstimatedPosition - PreDrillOffset, mTZ)
                        End If
                        If Stop_Button(0) = True Then
                            lblStatus.Text = "CALIBRATION STOPPED"
                            Halt_ALL_Runs()
                            Me.Enabled = True
                            ResetControls()
                            Exit Sub
                        ElseIf SystemHalt = True Then
                            Continue Do
                        End If
                        ' The spindle is started with the RPM from the tool loaded by GetFabData
                        ' just above.
                        Drill_ON(1, tool(1).DrillRPM)
                        ' If the spindle does not reach speed, Stop_Button(0) is set and the
                        ' routine stops as the stop button does, before any drilling.
                        If Not CheckDrillVelocity(1, tool(1).DrillRPM) Then
                            OPTMSG("TOP SPINDLE UNABLE TO GET TO SPEED.")
                            Stop_Button(0) = True
                            Halt_ALL_Runs()
                            Me.Enabled = True
                            ResetControls()
                            Exit Sub
                        End If
                        lblStatus.Text = "DRILLING TOP HOLE"
                        ' The drilling target is the current position plus PreDrillOffset plus the
                        ' row's Depth, so the hole ends Depth past the surface. Example: at 13.9
                        ' with PreDrillOffset 0.1 and Depth 0.5 the target is 14.5.
                        SMDrillMove(mTZ, SMPosition(mTZ) + PreDrillOffset + CalDataView(i)("Depth"), tool(1).DrillFeed, tool(1).DrillRPM)
                        If Stop_Button(0) = True Then
                            lblStatus.Text = "CALIBRATION STOPPED"
                            Halt_ALL_Runs()
                            Me.Enabled = True
                            ResetControls()
                            Exit Sub
                        ElseIf SystemHalt = True Then
                            Continue Do
                        End If
                        ' Retracting by Depth plus PreDrillOffset returns Z to the pre-drill
                        ' position, clear of the part before Y moves.
                        SMMove(SMPosition(mTZ) - CalDataView(i)("Depth") - PreDrillOffset, mTZ)
                        If Stop_Button(0) = True Then
                            lblStatus.Text = "CALIBRATION STOPPED"
                            Halt_ALL_Runs()
                            Me.Enabled = True
                            ResetControls()
                            Exit Sub
                        ElseIf SystemHalt = True Then
                            Continue Do
                        End If
                        lblStatus.Text = "DRILLING TOP DIMPLE"
                        ' Moving Y from 0.5 past its index back onto it puts the dimple beside the
                        ' hole. The dimple then drills 0.02 past the surface from the pre-drill
                        ' position.
                        SMMove(ToolIndex(mTY), mTY)
                        If Stop_Button(0) = True Then
                            lblStatus.Text = "CALIBRATION STOPPED"
                            Halt_ALL_Runs()
                            Me.Enabled = True
                            ResetControls()
                            Exit Sub
                        ElseIf SystemHalt = True Then
                            Continue Do
                        End If
                        SMDrillMove(mTZ, SMPosition(mTZ) + 0.02 + PreDrillOffset, tool(1).DrillFeed, tool(1).DrillRPM)
                        If Stop_Button(0) = True Then
                            lblStatus.Text = "CALIBRATION STOPPED"
                            Halt_ALL_Runs()
                            Me.Enabled = True
                            ResetControls()
                            Exit Sub
                        ElseIf SystemHalt = True Then
                            Continue Do
                        End If
                        lblStatus.Text = "PARKING TOP DRILL"
                        ' Z retracts to 0.125 above its minimum before the spindle stops. Only
                        ' after that do Y and X park near their minimums.
                        SMMove(MinDim(mTZ) + 0.125, mTZ)
                        If Stop_Button(0) = True Then
                            lblStatus.Text = "CALIBRATION STOPPED"
                            Halt_ALL_Runs()
                            Me.Enabled = True
                            ResetControls()
                            Exit Sub
                        ElseIf SystemHalt = True Then
                            Continue Do
                        End If
                        Drill_OFF(1)
                        SMDualMove(mTY, 0.125, mTX, MinDim(mTX) + 0.125)
                        If Stop_Button(0) = True Then
                            lblStatus.Text = "CALIBRATION STOPPED"
                            Halt_ALL_Runs()
                            Me.Enabled = True
                            ResetControls()
                            Exit Sub
                        ElseIf SystemHalt = True Then
                            Continue Do
                        End If
                    Case "FRONT"
                        ' The front station drills along X: Y and Z place the tool, and X is the
                        ' axis that is tapped, drilled and corrected.
                        SMMove(ToolIndex(mFY) + 0.5, mFY)
                        If Stop_Button(0) = True Or FabCancel = True Then
                            Halt_ALL_Runs()
                            Me.Enabled = True
                            ResetControls()
                            Exit Sub
                        ElseIf SystemHalt = True Then
                            Continue Do
                        End If
                        SMMove(ToolIndex(mFZ) + CalDataView(i)("Z"), mFZ)
                        If Stop_Button(0) = True Or FabCancel = True Then
                            Halt_ALL_Runs()
                            Me.Enabled = True
                            ResetControls()
                            Exit Sub
                        ElseIf SystemHalt = True Then
                            Continue Do
                        End If
                        GetFabData(cboToolNameFront.Text, 2, cboHSKChuckFront.Text)
                        ' The front estimate subtracts both the row's X and Offset from the X
                        ' index. Example: index 30, drill length 4, X 1, Dim2 2 and Offset 0 give
                        ' 23.
                        EstimatedPosition = ToolIndex(mFX) - tool(2).DrillLen - CalDataView(i)("X") - chuck(2).Dim2 - Offset
                        If tsFrontTap.Checked = True Then
                            lblStatus.Text = "TAPPING FRONT DRILL"
                            SMFindPart(mFX, 0.5, TapPosition, FrontTorque)
                            If Stop_Button(0) Then
                                lblStatus.Text = "CALIBRATION STOPPED"
                                Halt_ALL_Runs()
                                Me.Enabled = True
                                ResetControls()
                                Exit Sub
                            ElseIf SystemHalt = True Then
                                Continue Do
                            End If
                            lblStatus.Text = "CALIBRATING FRONT..."
                            Delta = TapPosition - EstimatedPosition
                            ' The front correction goes into ToolIndex(mFX), the axis that was
                            ' tapped.
                            If Demo = False Then ToolIndex(mFX) = ToolIndex(mFX) + Delta
                            lblStatus.Text = "MOVING FRONT TO PRE-DRILL POSITION"
                            SMMove(SMPosition(mFX) - PreDrillOffset, mFX)
                        Else
                            lblStatus.Text = "MOVING FRONT TO PRE-DRILL POSITION"
                            SMMove(EstimatedPosition - PreDrillOffset, mFX)
                        End If
                        If Stop_Button(0) = True Then
                            lblStatus.Text = "CALIBRATION STOPPED"
                            Halt_ALL_Runs()
                            Me.Enabled = True
                            ResetControls()
                            Exit Sub
                        ElseIf SystemHalt = True Then
                            Continue Do
                        End If

                        Drill_ON(2, tool(2).DrillRPM)
                        If Not CheckDrillVelocity(2, tool(2).DrillRPM) Then
                            OPTMSG("FRONT SPINDLE UNABLE TO GET TO SPEED.")
                            Stop_Button(0) = True
                            Halt_ALL_Runs()
                            Me.Enabled = True
                            ResetControls()
                            Exit Sub
                        End If

                        lblStatus.Text = "DRILLING FRONT HOLE"
                        ' The same hole, retract and dimple sequence as the top, run on mFX with
                        ' tool(2)'s feed and RPM.
                        SMDrillMove(mFX, SMPosition(mFX) + PreDrillOffset + CalDataView(i)("Depth"), tool(2).DrillFeed, tool(2).DrillRPM)
                        If Stop_Button(0) = True Then
                            lblStatus.Text = "CALIBRATION STOPPED"
                            Halt_ALL_Runs()
                            Me.Enabled = True
                            ResetControls()
                            Exit Sub
                        ElseIf SystemHalt = True Then
                            Continue Do
                        End If
                        SMMove(SMPosition(mFX) - CalDataView(i)("Depth") - PreDrillOffset, mFX)
                        If Stop_Button(0) = True Then
                            lblStatus.Text = "CALIBRATION STOPPED"
                            Halt_ALL_Runs()
                            Me.Enabled = True
                            ResetControls()
                            Exit Sub
                        ElseIf SystemHalt = True Then
                            Continue Do
                        End If
                        lblStatus.Text = "DRILLING FRONT DIMPLE"
                        SMMove(ToolIndex(mFY), mFY)
                        If Stop_Button(0) = True Then
                            lblStatus.Text = "CALIBRATION STOPPED"
                            Halt_ALL_Runs()
                            Me.Enabled = True
                            ResetControls()
                            Exit Sub
                        ElseIf SystemHalt = True Then
                            Continue Do
                        End If
                        SMDrillMove(mFX, SMPosition(mFX) + 0.02 + PreDrillOffset, tool(2).DrillFeed, tool(2).DrillRPM)

                        If Stop_Button(0) = True Then
                            lblStatus.Text = "CALIBRATION STOPPED"
                            Halt_ALL_Runs()
                            Me.Enabled = True
                            ResetControls()
                            Exit Sub
                        ElseIf SystemHalt = True Then
                            Continue Do
                        End If

                        lblStatus.Text = "PARKING FRONT DRILL"
                        SMMove(MinDim(mFX) + 0.125, mFX)
                        If Stop_Button(0) = True Then
                            lblStatus.Text = "CALIBRATION STOPPED"
                            Halt_ALL_Runs()
                            Me.Enabled = True
                            ResetControls()
                            Exit Sub
                        ElseIf SystemHalt = True Then
                            Continue Do
                        End If
                        Drill_OFF(2)
                        SMDualMove(mFY, 0.125, mFZ, MinDim(mFZ) + 0.125)
                        If Stop_Button(0) = True Then
                            lblStatus.Text = "CALIBRATION STOPPED"
                            Halt_ALL_Runs()
                            Me.Enabled = True
                            ResetControls()
                            Exit Sub
                        ElseIf SystemHalt = True Then
                            Continue Do
                        End If

                    Case "BOTTOM"
                        ' The bottom station places Y and X and drills along Z, like the top, but
                        ' from the other side.
                        SMMove(ToolIndex(mBY) + 0.5, mBY)
                        If Stop_Button(0) = True Or FabCancel = True Then
                            Halt_ALL_Runs()
                            Halt_ALL_Runs()
                            Me.Enabled = True
                            ResetControls()
                            Exit Sub
                        ElseIf SystemHalt = True Then
                            Continue Do
                        End If
                        SMMove(ToolIndex(mBX) + CalDataView(i)("X") + Offset, mBX)
                        If Stop_Button(0) = True Or FabCancel = True Then
                            Halt_ALL_Runs()
                            Halt_ALL_Runs()
                            Me.Enabled = True
                            ResetControls()
                            Exit Sub
                        ElseIf SystemHalt = True Then
                            Continue Do
                        End If
                        GetFabData(cboToolNameBottom.Text, 3, cboHSKChuckBottom.Text)
                        ' Unlike the top, the bottom estimate adds the row's Z. Example: index 20,
                        ' drill length 3, Dim2 2 and Z 1 give 16.
                        EstimatedPosition = ToolIndex(mBZ) - tool(3).DrillLen - chuck(3).Dim2 + CalDataView(i)("Z")
                        If tsBottomTap.Checked = True Then
                            lblStatus.Text = "TAPPING BOTTOM"
                            SMFindPart(mBZ, 0.5, TapPosition, BottomTorque)
                            If Stop_Button(0) Then
                                lblStatus.Text = "CALIBRATION STOPPED"
                                Halt_ALL_Runs()
                                Me.Enabled = True
                                ResetControls()
                                Exit Sub
                            ElseIf SystemHalt = True Then
                                Continue Do
                            End If
                            lblStatus.Text = "CALIBRATING BOTTOM..."
                            Delta = TapPosition - EstimatedPosition
                            ' The bottom correction goes into ToolIndex(mBZ), and the drilling
                            ' target below is capped at MaxDim(mBZ).
                            If Demo = False Then ToolIndex(mBZ) = ToolIndex(mBZ) + Delta
                            lblStatus.Text = "MOVING BOTTOM TO PRE-DRILL POSITION"
                            SMMove(SMPosition(mBZ) - PreDrillOffset, mBZ)
                        Else
                            lblStatus.Text = "MOVING BOTTOM TO PRE-DRILL POSITION"
                            SMMove(EstimatedPosition - PreDrillOffset, mBZ)
                        End If
                        If Stop_Button(0) = True Then
                            lblStatus.Text = "CALIBRATION STOPPED"
                            Halt_ALL_Runs()
                            Me.Enabled = True
                            ResetControls()
                            Exit Sub
                        ElseIf SystemHalt = True Then
                            Continue Do
                        End If
                        Drill_ON(3, tool(3).DrillRPM)
                        If Not CheckDrillVelocity(3, tool(3).DrillRPM) Then
                            OPTMSG("BOTTOM SPINDLE UNABLE TO GET TO SPEED.")
                            Stop_Button(0) = True
                            Halt_ALL_Runs()
                            Me.Enabled = True
                            ResetControls()
                            Exit Sub
                        End If
                        lblStatus.Text = "DRILLING BOTTOM HOLE"
                        'SAFETY CHECK - IF THE DEPTH PENETRATES THE STROKE LIMIT, STOP DRILLING AT THE STROKE LIMIT
                        'TO PREVENT DRILL FROM TRAVELING INTO THE CHUCK AND PRESS BUSHING
                        If (SMPosition(mBZ) + PreDrillOffset + CalDataView(i)("Depth")) < MaxDim(mBZ) Then
                            SMDrillMove(mBZ, SMPosition(mBZ) + PreDrillOffset + CalDataView(i)("Depth"), tool(3).DrillFeed, tool(3).DrillRPM)
                        Else
                            SMDrillMove(mBZ, MaxDim(mBZ), tool(3).DrillFeed, tool(3).DrillRPM)
                        End If
                        If Stop_Button(0) = True Then
                            lblStatus.Text = "CALIBRATION STOPPED"
                            Halt_ALL_Runs()
                            Me.Enabled = True
                            ResetControls()
                            Exit Sub
                        ElseIf SystemHalt = True Then
                            Continue Do
                        End If
                        SMMove(SMPosition(mBZ) - CalDataView(i)("Depth") - PreDrillOffset, mBZ)
                        If Stop_Button(0) = True Then
                            lblStatus.Text = "CALIBRATION STOPPED"
                            Halt_ALL_Runs()
                            Me.Enabled = True
                            ResetControls()
                            Exit Sub
                        ElseIf SystemHalt = True Then
                            Continue Do
                        End If

                        lblStatus.Text = "DRILLING BOTTOM DIMPLE"
                        ' The bottom dimple moves Y onto its index and drills right away; the flag
                        ' check follows the drill move.
                        SMMove(ToolIndex(mBY), mBY)
                        SMDrillMove(mBZ, SMPosition(mBZ) + 0.02 + PreDrillOffset, tool(3).DrillFeed, tool(3).DrillRPM)

                        If Stop_Button(0) = True Then
                            lblStatus.Text = "CALIBRATION STOPPED"
                            Halt_ALL_Runs()
                            Me.Enabled = True
                            ResetControls()
                            Exit Sub
                        ElseIf SystemHalt = True Then
                            Continue Do
                        End If

                        lblStatus.Text = "PARKING BOTTOM DRILL"
                        SMMove(MinDim(mBZ) + 0.125, mBZ)
                        If Stop_Button(0) = True Then
                            lblStatus.Text = "CALIBRATION STOPPED"
                            Halt_ALL_Runs()
                            Me.Enabled = True
                            ResetControls()
                            Exit Sub
                        ElseIf SystemHalt = True Then
                            Continue Do
                        End If
                        Drill_OFF(3)
                        SMDualMove(mBY, 0.125, mBX, MinDim(mBX) + 0.125)
                        If Stop_Button(0) = True Then
                            lblStatus.Text = "CALIBRATION STOPPED"
                            Halt_ALL_Runs()
                            Me.Enabled = True
                            ResetControls()
                            Exit Sub
                        ElseIf SystemHalt = True Then
                            Continue Do
                        End If

                    Case "BACK"
                        ' The back station places Y and Z and drills along X. Its estimate adds
                        ' both Offset and the row's X, where the front subtracts them.
                        SMMove(ToolIndex(mBackY) + 0.5, mBackY)
                        If Stop_Button(0) = True Or FabCancel = True Then
                            Halt_ALL_Runs()
                            Me.Enabled = True
                            ResetControls()
                            Exit Sub
                        ElseIf SystemHalt = True Then
                            Continue Do
                        End If
                        SMMove(ToolIndex(mBackZ) + CalDataView(i)("Z"), mBackZ)
                        If Stop_Button(0) = True Or FabCancel = True Then
                            Halt_ALL_Runs()
                            Me.Enabled = True
                            ResetControls()
                            Exit Sub
                        ElseIf SystemHalt = True Then
                            Continue Do
                        End If
                        GetFabData(cboToolNameBack.Text, 4, cboHSKChuckBack.Text)
                        EstimatedPosition = ToolIndex(mBackX) - tool(4).DrillLen - chuck(4).Dim2 + Offset + CalDataView(i)("X")
                        If tsBackTap.Checked = True Then
                            lblStatus.Text = "TAPPING BACK"
                            SMFindPart(mBackX, 0.5, TapPosition, BackTorque)
                            If Stop_Button(0) Then
                                lblStatus.Text = "CALIBRATION STOPPED"
                                Halt_ALL_Runs()
                                Me.Enabled = True
                                ResetControls()
                                Exit Sub
                            ElseIf SystemHalt = True Then
                                Continue Do
                            End If
                            lblStatus.Text = "CALIBRATING BACK..."
                            Delta = TapPosition - EstimatedPosition
                            ' The back correction goes into ToolIndex(mBackX).
                            If Demo = False Then ToolIndex(mBackX) = ToolIndex(mBackX) + Delta
                            lblStatus.Text = "MOVING BACK TO PRE-DRILL POSITION"
                            SMMove(SMPosition(mBackX) - PreDrillOffset, mBackX)
                        Else
                            lblStatus.Text = "MOVING BACK TO PRE-DRILL POSITION"
                            SMMove(EstimatedPosition - PreDrillOffset, mBackX)
                        End If
                        If Stop_Button(0) = True Then
                            lblStatus.Text = "CALIBRATION STOPPED"
                            Halt_ALL_Runs()
                            Me.Enabled = True
                            ResetControls()
                            Exit Sub
                        ElseIf SystemHalt = True Then
                            Continue Do
                        End If
                        Drill_ON(4, tool(4).DrillRPM)
                        If Not CheckDrillVelocity(4, tool(4).DrillRPM) Then
                            OPTMSG("BACK SPINDLE UNABLE TO GET TO SPEED.")
                            Stop_Button(0) = True
                            Halt_ALL_Runs()
                            Me.Enabled = True
                            ResetControls()
                            Exit Sub
                        End If
                        lblStatus.Text = "DRILLING BACK HOLE"
                        SMDrillMove(mBackX, SMPosition(mBackX) + PreDrillOffset + CalDataView(i)("Depth"), tool(4).DrillFeed, tool(4).DrillRPM)
                        If Stop_Button(0) = True Then
                            lblStatus.Text = "CALIBRATION STOPPED"
                            Halt_ALL_Runs()
                            Me.Enabled = True
                            ResetControls()
                            Exit Sub
                        ElseIf SystemHalt = True Then
                            Continue Do
                        End If
                        SMMove(SMPosition(mBackX) - CalDataView(i)("Depth") - PreDrillOffset, mBackX)
                        If Stop_Button(0) = True Then
                            lblStatus.Text = "CALIBRATION STOPPED"
                            Halt_ALL_Runs()
                            Me.Enabled = True
                            ResetControls()
                            Exit Sub
                        ElseIf SystemHalt = True Then
                            Continue Do
                        End If
                        lblStatus.Text = "DRILLING BACK DIMPLE"
                        ' As on the bottom, the back Y move and dimple drill run back to back,
                        ' with one flag check after the drill move.
                        SMMove(ToolIndex(mBackY), mBackY)
                        SMDrillMove(mBackX, SMPosition(mBackX) + 0.02 + PreDrillOffset, tool(4).DrillFeed, tool(4).DrillRPM)
                        If Stop_Button(0) = True Then
                            lblStatus.Text = "CALIBRATION STOPPED"
                            Halt_ALL_Runs()
                            Me.Enabled = True
                            ResetControls()
                            Exit Sub
                        ElseIf SystemHalt = True Then
                            Continue Do
                        End If
                        lblStatus.Text = "PARKING BACK DRILL"
                        SMMove(MinDim(mBackX) + 0.125, mBackX)
                        If Stop_Button(0) = True Then
                            lblStatus.Text = "CALIBRATION STOPPED"
                            Halt_ALL_Runs()
                            Me.Enabled = True
                            ResetControls()
                            Exit Sub
                        ElseIf SystemHalt = True Then
                            Continue Do
                        End If
                        Drill_OFF(4)
                        SMDualMove(mBackY, 0.125, mBackZ, MinDim(mBackZ) + 0.125)
                        If Stop_Button(0) = True Then
                            lblStatus.Text = "CALIBRATION STOPPED"
                            Halt_ALL_Runs()
                            Me.Enabled = True
                            ResetControls()
                            Exit Sub
                        ElseIf SystemHalt = True Then
                            Continue Do
                        End If

                    Case "TRIM"
                        If SystemHalt = True Then SystemHalt = False

                        ' Before trimming, FabRun.CurrentPartLength is set from the stock size
                        ' text. After the trim it is replaced by this row's pusher target.
                        FabRun.CurrentPartLength = txtStockSize.Text

                        '------ CLEAN FLARE FIX - FLARE HOLD-DOWN CAN HAVE INTERFERENCE WITH MITER SAW
                        If bHasMiter Then
                            SMMove(MinDim(mStroke) + 0.125, mStroke)
                        End If

                        '------- EXIT IF STOP BUTTON IS PUSHED
                        If Stop_Button(0) = True Or FabCancel = True Then
                            Halt_ALL_Runs()
                            Me.Enabled = True
                            ResetControls()
                            Exit Sub
                        ElseIf SystemHalt = True Then
                            Continue Do
                        End If

                        ' BackUpMove is checked again right before sawing, with the same 0.25
                        ' waits as in the positioning block.
                        If BackUpMove <> 0 Then
                            lblStatus.Text = "BACKING PUSHER OUT OF SAFE ZONE!"
                            Wait(0.25)
                            SMMove(BackUpMove, mPusher)
                            If Stop_Button(0) = True Or FabCancel = True Then
                                Halt_ALL_Runs()
                                Me.Enabled = True
                                ResetControls()
                                Exit Sub
                            ElseIf SystemHalt = True Then
                                Continue Do
                            End If
                            Wait(0.25)
                        End If

                        '------- TRIM THE END OF THE STOCK TO MAKE READY FOR CUT
                        Begin_Cal = True
                        ' Trim and cut call ExecuteCutorTrim with the same arguments (90, 90,
                        ' "MITER"). On failure, SMStop(0) or the stop button ends the routine and
                        ' SystemHalt repeats this row's block. Any other failure continues as if
                        ' the saw step had succeeded.
                        If ExecuteCutorTrim(90, 90, True, False, "MITER", 0) = False Then
                            If SMStop(0) Or Stop_Button(0) = True Then
                                Halt_ALL_Runs()
                                Me.Enabled = True
                                ResetControls()
                                Exit Sub
                            End If
                            If SystemHalt = True Then Continue Do
                        End If
                        ' Only a trim longer than 3 prompts the operator to remove the offcut.
                        If Val(txtTrim.Text) > 3 Then OPTMSG("REMOVE PART")
                        FabRun.CurrentPartLength = MASTER_POSITION(0)

                    Case "CUT"
                        If SystemHalt = True Then SystemHalt = False

                        '------ CLEAN FLARE FIX - FLARE HOLD-DOWN CAN HAVE INTERFERENCE WITH MITER SAW
                        If bHasMiter Then
                            SMMove(MinDim(mStroke) + 0.125, mStroke)
                        End If

                        '------- EXIT IF STOP BUTTON IS PUSHED
                        If Stop_Button(0) = True Or FabCancel = True Then
                            Halt_ALL_Runs()
                            Me.Enabled = True
                            ResetControls()
                            Exit Sub
                        ElseIf SystemHalt = True Then
                            Continue Do
                        End If

                        If BackUpMove <> 0 Then
                            lblStatus.Text = "BACKING PUSHER OUT OF SAFE ZONE!"
                            Wait(0.25)
                            SMMove(BackUpMove, mPusher)
                            If Stop_Button(0) = True Or FabCancel = True Then
                                Halt_ALL_Runs()
                                Me.Enabled = True
                                ResetControls()
                                Exit Sub
                            ElseIf SystemHalt = True Then
                                Continue Do
                            End If
                            Wait(0.25)
                        End If

                        '------- CUT THE PART
                        Begin_Cal = True
                        ' The cut is handled like the trim: stop ends the routine and SystemHalt
                        ' repeats the row, clamps staying off since saw rows never clamp.
                        If ExecuteCutorTrim(90, 90, True, False, "MITER", 0) = False Then
                            If SMStop(0) Or Stop_Button(0) = True Then
                                Halt_ALL_Runs()
                                Me.Enabled = True
                                ResetControls()
                                Exit Sub
                            ElseIf SystemHalt = True Then
                                Continue Do
                            End If
                        End If

                        FabRun.CurrentPartLength = MASTER_POSITION(0)
                        ' The remove prompt is skipped when this cut is the last row of the sorted
                        ' view. That part is left to the drop handling after the loop.
                        If i < CalDataView.Count - 1 Then OPTMSG("REMOVE PART")
                End Select
                Exit Do
            Loop
        Next i

' After all rows, ManageDrop handles the last piece. A SystemHalt here or during the pusher return
' jumps back to L1, so ManageDrop runs again.
L1:
        If SystemHalt = True Then SystemHalt = False
        If ManageDrop(False, True, 0, 90, "MITER") = False Then
            If SMStop(0) Or Stop_Button(0) = True Then
                Halt_ALL_Runs()
                Me.Enabled = True
                ResetControls()
                Exit Sub
            ElseIf SystemHalt = True Then
                GoTo L1
            End If
        End If

        ' The pusher returns to the loading position at 1.75 times its normal velocity. Example: a
        ' velocity of 10 moves at 17.5.
        SMVelMove(RPackPosition, mPusher, Vel(mPusher) * 1.75, False, False, -1)
        If SMStop(0) Or Stop_Button(0) = True Then
            Halt_ALL_Runs()
            Me.Enabled = True
            ResetControls()
            Exit Sub
        ElseIf SystemHalt = True Then
            GoTo L1
        End If

        ' A finished run re-enables the control, disables the two input panels and btnStart, and
        ' enables btnEnterValues and TableLayoutPanel3. ResetControls is not called on this path.
        Me.Enabled = True
        TableLayoutPanel9.Enabled = False
        TableLayoutPanel2.Enabled = False
        btnEnterValues.Enabled = True
        btnStart.Enabled = False
        TableLayoutPanel3.Enabled = True
        Exit Sub
' Reached only through On Error. It reports the error text and re-enables the control, and Exit
' Sub returns before the Resume after it.
L2:
        SafelyDisplayError(Err.Description)
        Me.Enabled = True
        Exit Sub
        Resume
    End Sub

End Class
