' Runs a drill calibration cycle on a stock-feeding drill and saw line. The cycle reads part sizes
' and per-face drill settings (TOP, FRONT, BOTTOM, BACK) from the form and builds a DataView with
' one row per operation: each hole, the trim, and each cut. It loads and measures the stock, then
' works through the rows in falling Y order. For each new Y it moves the pusher and clamps the
' part. For each hole it may tap the tool against the part to correct that axis's ToolIndex, then
' drills and parks. After every motion the shared flags Stop_Button(0) and FabCancel end the run
' through Halt_ALL_Runs and ResetControls, and SystemHalt jumps back to RELOAD to load the stock
' again.
Imports C1.Win.C1FlexGrid
Imports System.Xml.Serialization
Imports System.Data.OleDb
Imports YaskawaControls.frmXYZ
Imports Google.Apis.Sheets.v4
Imports Google.Apis.Sheets.v4.Data

Partial Public Class ctlCalibrateDrills
    Inherits BaseUC

    ''' <summary>
    ''' Every exit path first sets Me.Enabled back to True, because the control is disabled for the
    ''' whole run. Validation and collision failures end the run before any motion. The same holds
    ''' for a stop, a cancel, or an unrecoverable load, measure or clamp result. The method does not
    ''' return a value; its results are motion on the machine, ToolIndex corrections, and the
    ''' measured length written to txtMeasuredLength.
    ''' </summary>
    Private Sub StartCalibrationNoY()
        ' Any runtime error, such as CSng failing on non-numeric height or depth text, jumps to
        ' PROC_ERR at the end of the method.
        On Error GoTo PROC_ERR
        ' Disabling the control blocks operator input while axes move; each Exit Sub below
        ' re-enables it.
        Me.Enabled = False
        Dim YPos As Single
        ' Clear stop, halt and cancel flags left over from an earlier run, so the first flag
        ' checks below do not abort at once.
        If SystemHalt = True Then SystemHalt = False
        If Stop_Button(0) = True Then Stop_Button(0) = False
        If FabCancel = True Then FabCancel = False
        Dim LoadPosition As Single
        Dim OverSizeFlag As Boolean
        Dim Loading As Boolean
        Dim Qty As Integer
        Dim I As Integer
        Dim ActualLength As Single
        Dim msg As String

        ' CSng throws on blank or non-numeric text and sends control to PROC_ERR. The Val calls
        ' used elsewhere turn such text into 0 instead.
        PartHeight = CSng(txtHeight.Text)
        PartDepth = CSng(txtDepth.Text)

        ' With cut length 0, no CUT rows are created, so several copies could not be separated
        ' from the stock; only a single part is allowed.
        If Val(txtCutLength.Text) = 0 And Val(txtQty.Text) > 1 Then
            msg = "QUANTITY MUST BE 1 IF CUT LENGTH IS 0"
            OPTMSG(msg)
            Me.Enabled = True
            ResetControls()
            Exit Sub
        End If
        ' A zero or unreadable saw setting gets a default: 1 on machines with a miter, 3
        ' otherwise. Sawfeed then takes the value now in the box.
        If NullCheckNum(Val(txtSawSetting.Text), 0) = 0 Then
            If bHasMiter = True Then
                txtSawSetting.Text = "1"
            Else
                txtSawSetting.Text = "3"
            End If
        End If
        Sawfeed = NullCheckNum(Val(txtSawSetting.Text), 0)
        ' One row per operation. Location names the face or the saw step, and Y is the pusher
        ' position at which it runs. X, Z and Depth are only filled for drill rows.
        Dim DSDrills As DataView = CreateDataView("Location, X, Y, Z, Depth", "S,D,D,D,D")
        Dim drRow As DataRowView
        ' Measured-result boxes are enabled only for faces taking part in this calibration. A face
        ' that is switched on must also have a tool selected.
        If tsTopON.Checked = True Then
            txtTopMeasuredX.Enabled = True
            txtTopMeasuredY.Enabled = True
            txtTopDimpleDepth.Enabled = True
            If cboToolNameTOP.Text = "" Then
                msg = "SELECT A TOP TOOL"
                OPTMSG(msg)
                Me.Enabled = True
                ResetControls()
                Exit Sub
            End If

            ' The first copy's TOP hole is added here. Its Y is the entered Y plus YOffset for the
            ' TOP X axis, so the hole lines up with that spindle.
            drRow = DSDrills.AddNew()
            drRow("Location") = "TOP"
            drRow("X") = Val(txtTopX.Text)
            drRow("Y") = Val(txtTopY.Text) + YOffset(mTX)
            drRow("Z") = Val(txtTopZ.Text)
            drRow("Depth") = Val(txtTopDepth.Text)
            drRow.EndEdit()
        Else
            txtTopMeasuredX.Enabled = False
            txtTopMeasuredY.Enabled = False
            txtTopDimpleDepth.Enabled = False
        End If
        ' The FRONT face follows the same pattern as TOP, but enables the measured Y/Z boxes,
        ' since that spindle drills along X.
        If tsFrontON.Checked = True Then
            txtFrontMeasuredY.Enabled = True
            txtFrontMeasuredZ.Enabled = True
            txtFrontDimpleDepth.Enabled = True
            If cboToolNameFront.Text = "" Then
                msg = "SELECT A FRONT TOOL"
                OPTMSG(msg)
                Me.Enabled = True
                ResetControls()
                Exit Sub
            End If

            drRow = DSDrills.AddNew()
            drRow("Location") = "FRONT"
            drRow("X") = Val(txtFrontX.Text)
            drRow("Y") = Val(txtFrontY.Text) + YOffset(mFX)
            drRow("Z") = Val(txtFrontZ.Text)
            drRow("Depth") = Val(txtFrontDepth.Text)
            drRow.EndEdit()
        Else
            txtFrontMeasuredY.Enabled = False
            txtFrontMeasuredZ.Enabled = False
            txtFrontDimpleDepth.Enabled = False
        End If
        ' When BOTTOM is on, its measured X and Y boxes are enabled, but its dimple-depth box is
        ' not touched here. That box is only disabled when BOTTOM is off.
        If tsBottomON.Checked = True Then
            txtBottomMeasuredX.Enabled = True
            txtBottomMeasuredY.Enabled = True
            If cboToolNameBottom.Text = "" Then
                msg = "SELECT A BOTTOM TOOL"
                OPTMSG(msg)
                Me.Enabled = True
                ResetControls()
                Exit Sub
            End If

            drRow = DSDrills.AddNew()
            drRow("Location") = "BOTTOM"
            drRow("X") = Val(txtBottomX.Text)
            drRow("Y") = Val(txtBottomY.Text) + YOffset(mBX)
            drRow("Z") = Val(txtBottomZ.Text)
            drRow("Depth") = Val(txtBottomDepth.Text)
            drRow.EndEdit()
        Else
            txtBottomMeasuredX.Enabled = False
            txtBottomMeasuredY.Enabled = False
            txtBottomDimpleDepth.Enabled = False
        End If
        ' The BACK face is handled like FRONT, with the hole Y shifted by YOffset of the back X
        ' axis.
        If tsBackON.Checked = True Then
            txtBackMeasuredY.Enabled = True
            txtBackMeasuredZ.Enabled = True
            txtBackDimpleDepth.Enabled = True
            If cboToolNameBack.Text = "" Then
                msg = "SELECT A BACK TOOL"
                OPTMSG(msg)
                Me.Enabled = True
                ResetControls()
                Exit Sub
            End If

            drRow = DSDrills.AddNew()
            drRow("Location") = "BACK"
            drRow("X") = Val(txtBackX.Text)
            drRow("Y") = Val(txtBackY.Text) + YOffset(mBackX)
            drRow("Z") = Val(txtBackZ.Text)
            drRow("Depth") = Val(txtBackDepth.Text)
            drRow.EndEdit()
        Else
            txtBackMeasuredY.Enabled = False
            txtBackMeasuredZ.Enabled = False
            txtBackDimpleDepth.Enabled = False
        End If


        'check for potential collisions
        If CheckForCalibrateCollisions(DSDrills) = False Then
            ' A collision found among the first copy's holes stops all runs before any stock is
            ' loaded.
            Halt_ALL_Runs()
            Me.Enabled = True
            ResetControls()
            Exit Sub
        End If

' Re-entry point after a SystemHalt. From here the stock is loaded again, measured and clamped,
' and the operation rows are rebuilt from that measurement.
RELOAD:
        If SystemHalt = True Then
            SystemHalt = False And FabCancel = False
        End If
        ' The load position is the nominal stock size plus Backup. With stock 120 and Backup 2,
        ' the pusher loads at 122.
        LoadPosition = Val(txtStockSize.Text) + Backup
        If Stop_Button(0) = True Or FabCancel = True Then
            Halt_ALL_Runs()
            Me.Enabled = True
            ResetControls()
            Exit Sub
        End If
        If SystemHalt = True Then GoTo RELOAD
        ' After loading and again after measuring, a stop or cancel ends the run. A halt repeats
        ' the whole load from RELOAD.
        LoadMachine(LoadPosition, Val(txtStockSize.Text), False)
        If Stop_Button(0) = True Or FabCancel = True Then
            Halt_ALL_Runs()
            Me.Enabled = True
            ResetControls()
            Exit Sub
        End If
        ' Measure returns -1 when it fails. The branch below then decides by flags: stop or cancel
        ' ends the run, a halt reloads, and any other failure also ends the run.
        ActualLength = Measure(SMPosition(mPusher), txtStockSize.Text)
        If SystemHalt = True Then GoTo RELOAD
        If ActualLength = -1 Then
            If Stop_Button(0) = True Or FabCancel = True Then
                Halt_ALL_Runs()
                Me.Enabled = True
                ResetControls()
                Exit Sub
            ElseIf SystemHalt = True Then
                GoTo RELOAD
            Else
                Halt_ALL_Runs()
                Me.Enabled = True
                ResetControls()
                Exit Sub
            End If
        End If

        ' The measured length, not the nominal stock size, is the base for the trim and cut
        ' positions. It is also shown to the operator in txtMeasuredLength.
        YPos = ActualLength
        FabRun.CurrentPartLength = ActualLength

        txtMeasuredLength.Text = ActualLength
        ' If clamping fails without a stop, cancel or halt, the run ends without calling
        ' Halt_ALL_Runs.
        If InfeedClampPart(LoadPosition, ActualLength) = False Then
            If Stop_Button(0) = True Or FabCancel = True Then
                Halt_ALL_Runs()
                Me.Enabled = True
                ResetControls()
                Exit Sub
            ElseIf SystemHalt = True Then
                GoTo RELOAD
            Else
                Me.Enabled = True
                ResetControls()
                Exit Sub
            End If
        End If
        ' The TRIM row sits at measured length minus the trim amount. With a measured length of
        ' 100 and a trim of 0.5, the trim runs at Y 99.5.
        drRow = DSDrills.AddNew()
        drRow("Location") = "TRIM"
        drRow("Y") = ActualLength - Val(txtTrim.Text)
        drRow.EndEdit()
        Dim CutOffYPosition As Single
        ' The first CUT is one cut length plus one saw kerf below the trim. With length 100, trim
        ' 0.5, cut length 10 and a kerf of 0.125, it lands at 100 - 0.5 - 10 - 0.125 = 89.375.
        If Val(txtCutLength.Text) > 0 Then
            drRow = DSDrills.AddNew()
            drRow("Location") = "CUT"
            CutOffYPosition = ActualLength - Val(txtTrim.Text) - Val(txtCutLength.Text) - Saw_Kerf
            drRow("Y") = CutOffYPosition
            drRow.EndEdit()
        End If
        ' AccumOffset is added to the X-axis targets of the TOP and BOTTOM spindles and to the
        ' FRONT and BACK depth estimates. It is reset to 0 whenever the clamps are applied.
        Dim AccumOffset As Single

        ' Copies 2 to Qty repeat the enabled holes. Each copy is shifted by one part pitch (cut
        ' length plus kerf) times I. With a TOP Y of 2, a zero YOffset, cut length 10 and kerf
        ' 0.125, copy I=1 drills at 12.125 and copy I=2 at 22.25.
        If Val(txtQty.Text) > 1 Then
            For I = 1 To Val(txtQty.Text) - 1
                If tsTopON.Checked = True Then

                    drRow = DSDrills.AddNew()
                    drRow("Location") = "TOP"
                    drRow("X") = Val(txtTopX.Text)
                    drRow("Y") = Val(txtTopY.Text) + YOffset(mTX) + (Val(txtCutLength.Text) + Saw_Kerf) * I
                    drRow("Z") = Val(txtTopZ.Text)
                    drRow("Depth") = Val(txtTopDepth.Text)
                End If
                If tsFrontON.Checked = True Then

                    drRow = DSDrills.AddNew()
                    drRow("Location") = "FRONT"
                    drRow("X") = Val(txtFrontX.Text)
                    drRow("Y") = Val(txtFrontY.Text) + YOffset(mFX) + (Val(txtCutLength.Text) + Saw_Kerf) * I
                    drRow("Z") = Val(txtFrontZ.Text)
                    drRow("Depth") = Val(txtFrontDepth.Text)
                End If
                If tsBottomON.Checked = True Then

                    drRow = DSDrills.AddNew()
                    drRow("Location") = "BOTTOM"
                    drRow("X") = Val(txtBottomX.Text)
                    ' The repeated BOTTOM rows add YOffset(mBY), while the first-copy BOTTOM row
                    ' added YOffset(mBX).
                    drRow("Y") = Val(txtBottomY.Text) + YOffset(mBY) + (Val(txtCutLength.Text) + Saw_Kerf) * I
                    drRow("Z") = Val(txtBottomZ.Text)
                    drRow("Depth") = Val(txtBottomDepth.Text)
                End If
                If tsBackON.Checked = True Then

                    drRow = DSDrills.AddNew()
                    drRow("Location") = "BACK"
                    drRow("X") = Val(txtBackX.Text)
                    drRow("Y") = Val(txtBackY.Text) + YOffset(mBackX) + (Val(txtCutLength.Text) + Saw_Kerf) * I
                    drRow("Z") = Val(txtBackZ.Text)
                    drRow("Depth") = Val(txtBackDepth.Text)
                End If
                ' Each further cut steps down by one more pitch from the previous cut. Continuing
                ' the example, 89.375 becomes 79.25, then 69.125.
                If Val(txtCutLength.Text) > 0 Then
                    drRow = DSDrills.AddNew()
                    drRow("Location") = "CUT"
                    drRow("Y") = CutOffYPosition - Val(txtCutLength.Text) - Saw_Kerf
                    CutOffYPosition = CutOffYPosition - Val(txtCutLength.Text) - Saw_Kerf
                End If
                drRow.EndEdit()
            Next
        End If
        ' Sorting by Y descending runs the operations in pusher order, starting with the largest
        ' Y: the trim, then each hole or cut as the stock advances. Drill, trim and cut rows
        ' interleave by position.
        DSDrills.Sort = "Y DESC"


        ' Each pass works on one operation row; rows sharing a Y reuse the pusher move and clamp
        ' set up by the first of them.
        For I = 0 To DSDrills.Count - 1
            ' This loop only runs while SystemHalt is True, and it clears the flag before the row
            ' is handled.
            Do Until SystemHalt = False
                SystemHalt = False
            Loop

            If I = 0 Or I > 0 AndAlso Math.Abs(DSDrills(I)("Y") - DSDrills(I - 1)("Y")) > 0.003 Then
                ' MASTER_POSITION(0) keeps the Y of the last pusher move. TRIM and CUT later copy
                ' it into FabRun.CurrentPartLength.
                MASTER_POSITION(0) = DSDrills(I)("Y")
                ' Vertical clamps are released before the safe-zone check and the pusher move, so
                ' the part can slide to the new Y.
                VerticalClampsOff()
                SafeZoneCheckNew(MASTER_POSITION(0))
                SMMove(MASTER_POSITION(0), mPusher)
                If Stop_Button(0) = True Or FabCancel = True Then
                    Halt_ALL_Runs()
                    Me.Enabled = True
                    ResetControls()
                    Exit Sub
                ElseIf SystemHalt = True Then
                    GoTo RELOAD
                End If
                ' A nonzero BackUpMove is a pusher position to retreat to before working. The
                ' short waits on each side let the pusher settle.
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
                        GoTo RELOAD
                    End If
                    Wait(0.25)
                End If
                ' Clamps are applied and AccumOffset is cleared for drill and TRIM rows only; a
                ' CUT row is not clamped by FabClampsOn here.
                If DSDrills(I)("Location") <> "CUT" Then FabClampsOn() : AccumOffset = 0
            End If

            Do Until SystemHalt = False
                SystemHalt = False
            Loop


            ' All drills are parked before each operation, so no spindle is left out when another
            ' face or the saw moves in.
            ParkDrills()
            'Drill(s)
            Select Case DSDrills(I)("Location")
                Case "TOP"
#Region "Top"
                    ' The TOP X axis goes to its tool index plus the hole X. The inline check ends
                    ' the run on stop or cancel before the halt check sends it to RELOAD.
                    SMMove(ToolIndex(mTX) + DSDrills(I)("X") + AccumOffset, mTX) : If Stop_Button(0) = True Or FabCancel = True Then Halt_ALL_Runs() : Me.Enabled = True : ResetControls() : Exit Sub
                    If SystemHalt = True Then GoTo RELOAD
                    ' GetFabData is given slot 1. The code below then reads tool(1) and chuck(1),
                    ' so the slot number must match the TOP spindle.
                    GetFabData(cboToolNameTOP.Text, 1, cboHSKChuckTOP.Text)

                    ' The expected part-contact position for the TOP Z axis is the tool index
                    ' minus the drill length, the hole Z and the chuck's Dim2. With an index of
                    ' 20, a drill of 4, a Z of 1 and a Dim2 of 2, it is 13.
                    EstimatedPosition = ToolIndex(mTZ) - tool(1).DrillLen - DSDrills(I)("Z") - chuck(1).Dim2
                    ' With tapping on, SMFindPart drives Z until it finds the part and returns
                    ' TapPosition. The difference from the estimate shifts ToolIndex(mTZ) unless
                    ' in Demo. A tap at 13.05 against 13 adds 0.05, making the index 20.05.
                    If tsTopTap.Checked = True Then
                        lblStatus.Text = "TAPPING TOP"
                        SMFindPart(mTZ, 0.5, TapPosition, TopTorque)
                        If Stop_Button(0) = True Then
                            lblStatus.Text = "CALIBRATION STOPPED"
                            Halt_ALL_Runs()
                            Me.Enabled = True
                            ResetControls()
                            Exit Sub
                        ElseIf SystemHalt = True Then
                            GoTo RELOAD
                        End If
                        lblStatus.Text = "CALIBRATING TOP..."
                        Delta = TapPosition - EstimatedPosition
                        If Demo = False Then ToolIndex(mTZ) = ToolIndex(mTZ) + Delta
                        lblStatus.Text = "MOVING TOP TO PRE-DRILL POSITION"
                        ' After a tap, the pre-drill point is taken from where Z actually stopped.
                        ' Without tapping, it is taken from the estimate. Either way it is
                        ' PreDrillOffset back from the surface.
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
                        GoTo RELOAD
                    End If
                    ' The spindle is started only after Z reaches the pre-drill point, and the
                    ' speed check follows immediately.
                    Drill_ON(1, tool(1).DrillRPM)
                    ' A spindle that does not reach speed ends the run here with Stop_Button(0)
                    ' set, as the stop button does, before any hole is drilled.
                    If CheckDrillVelocity(1, tool(1).DrillRPM) = False Then
                        OPTMSG("TOP SPINDLE UNABLE TO GET TO SPEED.")
                        Stop_Button(0) = True
                        Halt_ALL_Runs()
                        Me.Enabled = True
                        ResetControls()
                        Exit Sub
                    End If

                    lblStatus.Text = "DRILLING TOP HOLE"
                    ' The feed target is the pre-drill point plus PreDrillOffset plus the hole
                    ' depth, so the hole starts at the surface and goes Depth into it. The move
                    ' uses the tool's feed and RPM.
                    SMDrillMove(mTZ, SMPosition(mTZ) + PreDrillOffset + DSDrills(I)("Depth"), tool(1).DrillFeed, tool(1).DrillRPM)
                    If Stop_Button(0) = True Then
                        lblStatus.Text = "CALIBRATION STOPPED"
                        Halt_ALL_Runs()
                        Me.Enabled = True
                        ResetControls()
                        Exit Sub
                    ElseIf SystemHalt = True Then
                        GoTo RELOAD
                    End If

                    ' Retracting by Depth plus PreDrillOffset returns Z to the pre-drill point
                    ' before parking.
                    SMMove(SMPosition(mTZ) - DSDrills(I)("Depth") - PreDrillOffset, mTZ)
                    If Stop_Button(0) = True Then

                        lblStatus.Text = "CALIBRATION STOPPED"
                        Halt_ALL_Runs()
                        Me.Enabled = True
                        ResetControls()
                        Exit Sub
                    ElseIf SystemHalt = True Then
                        GoTo RELOAD
                    End If

                    lblStatus.Text = "PARKING TOP DRILL"
                    ' Z parks 0.125 above its minimum while the spindle still turns. After the
                    ' spindle is switched off, Y and X park together, 0.125 off their ends.
                    SMMove(MinDim(mTZ) + 0.125, mTZ)
                    If Stop_Button(0) = True Then

                        lblStatus.Text = "CALIBRATION STOPPED"
                        Halt_ALL_Runs()
                        Me.Enabled = True
                        ResetControls()
                        Exit Sub
                    ElseIf SystemHalt = True Then
                        GoTo RELOAD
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
                        GoTo RELOAD
                    End If

#End Region
                Case "FRONT"
#Region "Front"
                    ' FRONT positions its Z axis first. Depth is drilled along mFX, so AccumOffset
                    ' is subtracted in the X estimate instead of being added to a lateral move.
                    SMMove(ToolIndex(mFZ) + DSDrills(I)("Z"), mFZ) : If Stop_Button(0) = True Or FabCancel = True Then Halt_ALL_Runs() : Me.Enabled = True : ResetControls() : Exit Sub
                    If SystemHalt = True Then GoTo RELOAD
                    GetFabData(cboToolNameFront.Text, 2, cboHSKChuckFront.Text)
                    ' The hole X enters with a minus sign, as Z does for TOP.
                    EstimatedPosition = ToolIndex(mFX) - tool(2).DrillLen - DSDrills(I)("X") - chuck(2).Dim2 - AccumOffset
                    If tsFrontTap.Checked = True Then
                        lblStatus.Text = "TAPPING FRONT DRILL"
                        ' FRONT tapping corrects ToolIndex(mFX) by the same tap-minus-estimate
                        ' delta as TOP, and is skipped in Demo.
                        SMFindPart(mFX, 0.5, TapPosition, FrontTorque)
                        If Stop_Button(0) = True Then
                            lblStatus.Text = "CALIBRATION STOPPED"
                            Halt_ALL_Runs()
                            Me.Enabled = True
                            ResetControls()
                            Exit Sub
                        ElseIf SystemHalt = True Then
                            GoTo RELOAD
                        End If
                        lblStatus.Text = "CALIBRATING FRONT..."
                        Delta = TapPosition - EstimatedPosition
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
                        GoTo RELOAD
                    End If
                    ' GetFabData loaded slot 2, so spindle 2 runs at tool(2).DrillRPM and is
                    ' checked against the same value.
                    Drill_ON(2, tool(2).DrillRPM)
                    If CheckDrillVelocity(2, tool(2).DrillRPM) = False Then
                        OPTMSG("FRONT SPINDLE UNABLE TO GET TO SPEED.")
                        Stop_Button(0) = True
                        Halt_ALL_Runs()
                        Me.Enabled = True
                        ResetControls()
                        Exit Sub
                    End If

                    lblStatus.Text = "DRILLING FRONT HOLE"
                    ' The feed target is the pre-drill point plus PreDrillOffset plus Depth along
                    ' mFX, and the retract below removes the same amount.
                    SMDrillMove(mFX, SMPosition(mFX) + PreDrillOffset + DSDrills(I)("Depth"), tool(2).DrillFeed, tool(2).DrillRPM)
                    If Stop_Button(0) = True Then
                        lblStatus.Text = "CALIBRATION STOPPED"
                        Halt_ALL_Runs()
                        Me.Enabled = True
                        ResetControls()
                        Exit Sub
                    ElseIf SystemHalt = True Then
                        GoTo RELOAD
                    End If

                    SMMove(SMPosition(mFX) - DSDrills(I)("Depth") - PreDrillOffset, mFX)
                    If Stop_Button(0) = True Then
                        lblStatus.Text = "CALIBRATION STOPPED"
                        Halt_ALL_Runs()
                        Me.Enabled = True
                        ResetControls()
                        Exit Sub
                    ElseIf SystemHalt = True Then
                        GoTo RELOAD
                    End If

                    lblStatus.Text = "PARKING FRONT DRILL"
                    ' Parking order matches TOP: the depth axis retracts before the spindle stops,
                    ' and the other two axes park together afterwards.
                    SMMove(MinDim(mFX) + 0.125, mFX)
                    If Stop_Button(0) = True Then
                        lblStatus.Text = "CALIBRATION STOPPED"
                        Halt_ALL_Runs()
                        Me.Enabled = True
                        ResetControls()
                        Exit Sub
                    ElseIf SystemHalt = True Then
                        GoTo RELOAD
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
                        GoTo RELOAD
                    End If

#End Region
                Case "BOTTOM"
#Region "Bottom"
                    ' The BOTTOM X axis takes the same index-plus-hole-X-plus-AccumOffset target
                    ' as TOP.
                    SMMove(ToolIndex(mBX) + DSDrills(I)("X") + AccumOffset, mBX) : If Stop_Button(0) = True Or FabCancel = True Then Halt_ALL_Runs() : Halt_ALL_Runs() : Me.Enabled = True : ResetControls() : Exit Sub
                    If SystemHalt = True Then GoTo RELOAD
                    GetFabData(cboToolNameBottom.Text, 3, cboHSKChuckBottom.Text)
                    ' For BOTTOM, the hole Z is added rather than subtracted. With an index of 20,
                    ' a drill of 4, a Dim2 of 2 and a Z of 1, the estimate is 15.
                    EstimatedPosition = ToolIndex(mBZ) - tool(3).DrillLen - chuck(3).Dim2 + DSDrills(I)("Z")
                    If tsBottomTap.Checked = True Then
                        lblStatus.Text = "TAPPING BOTTOM"
                        SMFindPart(mBZ, 0.5, TapPosition, BottomTorque)
                        If Stop_Button(0) = True Then
                            lblStatus.Text = "CALIBRATION STOPPED"
                            Halt_ALL_Runs()
                            Me.Enabled = True
                            ResetControls()
                            Exit Sub
                        ElseIf SystemHalt = True Then
                            GoTo RELOAD
                        End If
                        lblStatus.Text = "CALIBRATING BOTTOM..."
                        Delta = TapPosition - EstimatedPosition
                        ' The tap correction applies to ToolIndex(mBZ) and only outside Demo mode.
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
                        GoTo RELOAD
                    End If
                    Drill_ON(3, tool(3).DrillRPM)
                    If CheckDrillVelocity(3, tool(3).DrillRPM) = False Then
                        OPTMSG("BOTTOM SPINDLE UNABLE TO GET TO SPEED.")
                        Stop_Button(0) = True
                        Halt_ALL_Runs()
                        Me.Enabled = True
                        ResetControls()
                        Exit Sub
                    End If

                    lblStatus.Text = "DRILLING BOTTOM HOLE"
                    ' The BOTTOM feed is capped at MaxDim(mBZ). If the surface-plus-depth target
                    ' reaches or passes the axis limit, the drill goes only to the limit.
                    If SMPosition(mBZ) + PreDrillOffset + DSDrills(I)("Depth") < MaxDim(mBZ) Then
                        SMDrillMove(mBZ, SMPosition(mBZ) + PreDrillOffset + DSDrills(I)("Depth"), tool(3).DrillFeed, tool(3).DrillRPM)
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
                        GoTo RELOAD
                    End If

                    ' The retract subtracts the full Depth plus PreDrillOffset even when the feed
                    ' was capped, so Z can end below the pre-drill point.
                    SMMove(SMPosition(mBZ) - DSDrills(I)("Depth") - PreDrillOffset, mBZ)
                    If Stop_Button(0) = True Then
                        lblStatus.Text = "CALIBRATION STOPPED"
                        Halt_ALL_Runs()
                        Me.Enabled = True
                        ResetControls()
                        Exit Sub
                    ElseIf SystemHalt = True Then
                        GoTo RELOAD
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
                        GoTo RELOAD
                    End If
                    Drill_OFF(3)
                    ' BOTTOM parks its Y and X axes together after the spindle stops, 0.125 in
                    ' from their ends.
                    SMDualMove(mBY, 0.125, mBX, MinDim(mBX) + 0.125)

                    If Stop_Button(0) = True Then
                        lblStatus.Text = "CALIBRATION STOPPED"
                        Halt_ALL_Runs()
                        Me.Enabled = True
                        ResetControls()
                        Exit Sub
                    ElseIf SystemHalt = True Then
                        GoTo RELOAD
                    End If

#End Region
                Case "BACK"
#Region "Back"
                    ' BACK sets its Z first and drills along mBackX, like FRONT.
                    SMMove(ToolIndex(mBackZ) + DSDrills(I)("Z"), mBackZ) : If Stop_Button(0) = True Or FabCancel = True Then Halt_ALL_Runs() : Me.Enabled = True : ResetControls() : Exit Sub
                    If SystemHalt = True Then GoTo RELOAD
                    GetFabData(cboToolNameBack.Text, 4, cboHSKChuckBack.Text)
                    ' For BACK, both AccumOffset and the hole X are added to the estimate. This is
                    ' the opposite sign from FRONT.
                    EstimatedPosition = ToolIndex(mBackX) - tool(4).DrillLen - chuck(4).Dim2 + AccumOffset + DSDrills(I)("X")
                    If tsBackTap.Checked = True Then
                        lblStatus.Text = "TAPPING BACK"
                        SMFindPart(mBackX, 0.5, TapPosition, BackTorque)
                        If Stop_Button(0) = True Then
                            lblStatus.Text = "CALIBRATION STOPPED"
                            Halt_ALL_Runs()
                            Me.Enabled = True
                            ResetControls()
                            Exit Sub
                        ElseIf SystemHalt = True Then
                            GoTo RELOAD
                        End If
                        lblStatus.Text = "CALIBRATING BACK..."
                        Delta = TapPosition - EstimatedPosition
                        ' The tap correction for BACK updates ToolIndex(mBackX) outside Demo mode.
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
                        GoTo RELOAD
                    End If
                    Drill_ON(4, tool(4).DrillRPM)
                    If CheckDrillVelocity(4, tool(4).DrillRPM) = False Then
                        OPTMSG("BACK SPINDLE UNABLE TO GET TO SPEED.")
                        Stop_Button(0) = True
                        Halt_ALL_Runs()
                        Me.Enabled = True
                        ResetControls()
                        Exit Sub
                    End If

                    lblStatus.Text = "DRILLING BACK HOLE"
                    ' The BACK feed target is the pre-drill point plus PreDrillOffset plus Depth
                    ' along mBackX; the retract below reverses it.
                    SMDrillMove(mBackX, SMPosition(mBackX) + PreDrillOffset + DSDrills(I)("Depth"), tool(4).DrillFeed, tool(4).DrillRPM)
                    If Stop_Button(0) = True Then
                        lblStatus.Text = "CALIBRATION STOPPED"
                        Halt_ALL_Runs()
                        Me.Enabled = True
                        ResetControls()
                        Exit Sub
                    ElseIf SystemHalt = True Then
                        GoTo RELOAD
                    End If

                    SMMove(SMPosition(mBackX) - DSDrills(I)("Depth") - PreDrillOffset, mBackX)
                    If Stop_Button(0) = True Then
                        lblStatus.Text = "CALIBRATION STOPPED"
                        Halt_ALL_Runs()
                        Me.Enabled = True
                        ResetControls()
                        Exit Sub
                    ElseIf SystemHalt = True Then
                        GoTo RELOAD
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
                        GoTo RELOAD
                    End If
                    Drill_OFF(4)
                    ' BACK parks its Y and Z axes together once spindle 4 is off.
                    SMDualMove(mBackY, 0.125, mBackZ, MinDim(mBackZ) + 0.125)
                    If Stop_Button(0) = True Then
                        lblStatus.Text = "CALIBRATION STOPPED"
                        Halt_ALL_Runs()
                        Me.Enabled = True
                        ResetControls()
                        Exit Sub
                    ElseIf SystemHalt = True Then
                        GoTo RELOAD
                    End If
#End Region
                Case "TRIM"
#Region "Trim"
                    ' The part length is set to the full stock size while the trim runs. It is set
                    ' to the pusher Y once the trim is done.
                    If SystemHalt = True Then SystemHalt = False
                    FabRun.CurrentPartLength = CSng(txtStockSize.Text)

                    ' On machines with a miter, the stroke axis is moved back 0.125 from its
                    ' minimum before the saw is used.
                    If bHasMiter = True Then
                        SMMove(MinDim(mStroke) + 0.125, mStroke)
                    End If
                    If Stop_Button(0) = True Or FabCancel = True Then
                        Halt_ALL_Runs()
                        Me.Enabled = True
                        ResetControls()
                        Exit Sub
                    ElseIf SystemHalt = True Then
                        GoTo RELOAD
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
                            GoTo RELOAD
                        End If
                        Wait(0.25)
                    End If
                    Loading = True
                    ' ExecuteCutorTrim runs a square 90/90 cut. On failure, SMStop reporting a
                    ' stop or the stop button ends the run, and a halt reloads.
                    If ExecuteCutorTrim(90, 90, True, False, "MITER") = False Then
                        If SMStop(0, False) = True Or Stop_Button(0) = True Then
                            Halt_ALL_Runs()
                            Me.Enabled = True
                            ResetControls()
                            Exit Sub
                        ElseIf SystemHalt = True Then
                            GoTo RELOAD
                        End If

                    End If
                    ' A trim longer than 3 leaves a piece large enough that the operator is asked
                    ' to remove it.
                    If Val(txtTrim.Text) > 3 Then
                        msg = "REMOVE PART"
                        OPTMSG(msg)
                    End If
                    ' After the trim, the part length becomes the Y where the pusher last moved.
                    FabRun.CurrentPartLength = MASTER_POSITION(0)

#End Region
                Case "CUT"
#Region "Cut"
                    ' CUT repeats the TRIM saw sequence: miter stroke back, optional pusher
                    ' back-up, then a square cut.
                    If SystemHalt = True Then SystemHalt = False
                    If bHasMiter = True Then
                        SMMove(MinDim(mStroke) + 0.125, mStroke)
                    End If
                    If Stop_Button(0) = True Or FabCancel = True Then
                        Halt_ALL_Runs()
                        Me.Enabled = True
                        ResetControls()
                        Exit Sub
                    ElseIf SystemHalt = True Then
                        GoTo RELOAD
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
                            GoTo RELOAD
                        End If
                        Wait(0.25)
                    End If
                    Loading = True
                    If ExecuteCutorTrim(90, 90, True, False, "MITER") = False Then
                        If SMStop(0, False) = True Or Stop_Button(0) = True Then
                            Halt_ALL_Runs()
                            Me.Enabled = True
                            ResetControls()
                            Exit Sub
                        ElseIf SystemHalt = True Then
                            GoTo RELOAD
                        End If
                    End If
                    ' The part length becomes the pusher Y of this cut.
                    FabRun.CurrentPartLength = MASTER_POSITION(0)
                    'cut
                    If I < DSDrills.Count - 1 Then
                        ' The operator removes each cut part, except after the last row in the
                        ' sorted list.
                        msg = "REMOVE PART"
                        OPTMSG(msg)
                    End If
#End Region
            End Select
        Next
        'stock is used up, pull to remove slug
        If SystemHalt = True Then SystemHalt = False
        ' With the stock used up, ManageDrop handles the leftover piece. A failure is sorted by
        ' stop, then halt, as for the cuts.
        If ManageDrop(False, True, 0, 90, "MITER") = False Then
            If SMStop(0, False) = True Or Stop_Button(0) = True Then
                Halt_ALL_Runs()
                Me.Enabled = True
                ResetControls()
                Exit Sub
            ElseIf SystemHalt = True Then
                GoTo RELOAD
            End If

        End If
        ' The pusher returns to the load position at 1.75 times its normal velocity, ready for the
        ' next stock.
        SMVelMove(LoadPosition, mPusher, Vel(mPusher) * 1.75)

        If SMStop(0, False) = True Or Stop_Button(0) = True Then
            'System halt probably already used
            Halt_ALL_Runs()
            Me.Enabled = True

            ResetControls()
            Exit Sub
        ElseIf SystemHalt = True Then
            GoTo RELOAD
        End If

        ' On success, the start button is locked and value entry is reopened, so the operator
        ' records measured results before another run.
        Me.Enabled = True
        TableLayoutPanel9.Enabled = False
        TableLayoutPanel2.Enabled = False
        btnEnterValues.Enabled = True
        btnStart.Enabled = False
        TableLayoutPanel3.Enabled = True
        Exit Sub
' Any runtime error is shown and the control is re-enabled. ResetControls and Halt_ALL_Runs are
' not called on this path.
PROC_ERR:
        SafelyDisplayError(Err.Description)
        Me.Enabled = True
        Exit Sub
    End Sub
End Class
