' Runs a manual saw-cutting screen. It loads a part's cut parameters from the EXTRUSION table and
' its picture from disk, and it can fill the fields from a scanned cutlist barcode, with
' SelectScannedPart handing the part name to UpdatePartParam. ValidAllFields checks the entered
' values against fixed and machine-dependent limits. StartCutting drives a measured, automatic
' cutting sequence, and ManualStop walks the pusher through each cut, waiting for the operator at
' each step. Both sequences keep the running pusher target in MASTER_POSITION(0), and both read
' BackUpMove, Stop_Button(0) and FabCancel after moves to decide whether to back off or abort.
Imports System.Data.SqlClient
Imports System.IO
Imports System.IO.File
Imports C1.C1Excel
Imports C1.Win.C1Input


Partial Public Class ctlManualCutting
    Inherits BaseUC


    ''' <summary>
    ''' Returns True without changing anything when no part is selected. Returns False when the part
    ''' has no EXTRUSION row or a runtime error occurs, and True once the fields are filled.
    ''' SelectScannedPart relies on the False result to fall back to the cutlist's own depth and
    ''' height.
    ''' </summary>
    Public Function UpdatePartParam() As Boolean
        On Error GoTo err_
        If SelectedPart = "" Then
            Return True
        End If

        txtPart.Text = SelectedPart


        'LOAD CUT DESIGN PARAMETERS FROM DATABASE
        Dim part = GetDataView("SELECT * FROM EXTRUSION WHERE PART_NAME = '" & Strings.Replace(SelectedPart, "'", "''") & "'", DataDB, "", True)

        ' Only the first matching row is used. Quotes in the part name are doubled so the name
        ' stays inside a single SQL string literal.
        If part.Table.Rows.Count > 0 Then
            ' Null height and depth become 0 through NullCheckNum's default, so they then fail
            ' ValidAllFields' positive checks.
            txtHeight.Text = NullCheckNum(part(0)("HEIGHT"), 0)
            txtDepth.Text = NullCheckNum(part(0)("DEPTH"), 0)
            txtSawFeed.Text = NullCheckSingle(part(0)("StrokeSpeed")).ToString
            toggleOil.Checked = NullCheckBool(part(0)("OIL"))

            txtLTrim.Text = NullCheckSingle(part(0)("LeadTrim"))
            txtTTrim.Text = NullCheckSingle(part(0)("TrailTrim"))
        Else
            ' An unknown part keeps the previous feed, oil, trim and picture values on screen,
            ' apart from the part name already written.
            Return False
        End If
        part.Dispose()
        part = Nothing


        'LOAD IMAGE OF PART
        Dim img As Image
        Dim FS As FileStream

        ' The picture is looked up as <app path>\DIES\<part name>.jpg. When that file is missing
        ' the box is cleared, so no earlier part's image stays visible.
        If My.Computer.FileSystem.FileExists(GetAppPath() & "\DIES\" & SelectedPart & ".jpg") Then
            FS = OpenRead(GetAppPath() & "\DIES\" & SelectedPart & ".jpg")
            Using FS 'ensure img is saved in memory, so that file handle to stream can be released
                ' An image made by Image.FromStream needs its stream open for its whole lifetime,
                ' so it is copied into a new Bitmap before the Using block closes the file.
                img = New Bitmap(Image.FromStream(FS))
                FS.Close()
            End Using
            PictureBox1.Image = img
        Else
            PictureBox1.Image = Nothing
        End If

        Return True
        Exit Function
        ' Any runtime error above ends here, reports the message and returns False.
        err_:
        SafelyDisplayError(Err.Description, "")
        Return False
    End Function

    ''' <summary>
    ''' The back, main-menu and exit handlers all switch to the main menu with the same ShowScreen
    ''' flags.
    ''' </summary>
    Private Sub ctlBackButton1_MouseClickCustom(sender As Object, e As EventArgs) Handles ctlBackButton1.MouseClickCustom
        ShowScreen(ShowScreenTypes.MainMenu, True, True, True)
        ctlBackButton1.CancelMouseClick = True
        Exit Sub
    End Sub

    Private Sub ctlMainMenuButton1_MouseClickCustom(sender As Object, e As EventArgs) Handles ctlMainMenuButton1.MouseClickCustom
        ShowScreen(ShowScreenTypes.MainMenu, True, True, True)
        ctlMainMenuButton1.CancelMouseClick = True
        Exit Sub
    End Sub

    Private Sub btnExit_Click(sender As Object, e As EventArgs) Handles btnExit.Click
        ShowScreen(ShowScreenTypes.MainMenu, True, True, True)
    End Sub

    ''' <summary>
    ''' Opens the numeric keypad seeded with the current text and bPassCode cleared, then writes the
    ''' keypad's sValue back into the box.
    ''' </summary>
    Private Sub btnLTrim_Click(sender As Object, e As EventArgs) Handles btnLTrim.Click
        On Error GoTo err_
        frmKeypad.sValue = txtLTrim.Text
        frmKeypad.bPassCode = False
        frmKeypad.ShowDialog()
        txtLTrim.Text = frmKeypad.sValue
        txtLTrim.Focus()
        ' Calling the leave handler directly records the keyed value as dPrevLTrim, just as
        ' leaving the box would.
        txtLTrim_leave(Nothing, Nothing)
        Exit Sub
        err_:
        SafelyDisplayError(Err.Description, "")
    End Sub

    Private Sub btnTTrim_Click(sender As Object, e As EventArgs) Handles btnTTrim.Click
        On Error GoTo err_
        frmKeypad.sValue = txtTTrim.Text
        frmKeypad.bPassCode = False
        frmKeypad.ShowDialog()
        txtTTrim.Text = frmKeypad.sValue
        txtTTrim.Focus()
        ' For the trailing trim, the leave handler also validates the value, so a keyed value of 0
        ' or less is reverted to dPrevTTrim.
        txtTTrim_leave(Nothing, Nothing)
        Exit Sub
        err_:
        SafelyDisplayError(Err.Description, "")
    End Sub

    Private Sub txtLTrim_leave(sender As Object, e As EventArgs) Handles txtLTrim.Leave
        On Error GoTo err_
        ' While bLoading is set, nothing is recorded as the last accepted value.
        If bLoading Then Exit Sub
        ' The leading trim gets no range check here; ValidAllFields rejects values of 0 or less.
        dPrevLTrim = txtLTrim.Text
        Exit Sub
        err_:
        SafelyDisplayError(Err.Description, "")
    End Sub

    Private Sub txtTTrim_leave(sender As Object, e As EventArgs) Handles txtTTrim.Leave
        On Error GoTo err_
        If bLoading Then Exit Sub
        ' Val yields 0 for empty or non-numeric text, so blank input or "abc" is rejected and the
        ' last accepted trailing trim is restored.
        Select Case Val(txtTTrim.Text) <= 0
            Case True
                ' bCancelStart is raised together with the message whenever a trailing trim is
                ' rejected here.
                bCancelStart = True
                OptOK("TRIM MUST BE GREATER THAN 0", False)
                txtTTrim.Text = dPrevTTrim
                txtTTrim.Focus()
                Exit Sub
        End Select
        dPrevTTrim = txtTTrim.Text
        Exit Sub
        err_:
        SafelyDisplayError(Err.Description, "")
    End Sub

    ''' <summary>
    ''' Checks run in a fixed order and stop at the first failure, which shows a message and focuses
    ''' the offending box. True is returned only after every check passes.
    ''' </summary>
    Private Function ValidAllFields() As Boolean
        On Error GoTo err_
        ' For the two RhinoStop versions, cut length is not compared with stock length. Otherwise
        ' equal values fail, e.g. cut 30 with stock 30.
        If RhinoVersion <> RV.vRhinoStop_1 And
           RhinoVersion <> RV.vRhinoStop_2 Then
            If Val(txtCutLength.Text) >= Val(txtStkLen.Text) Then
                OptOK("CUT LENGTH CANNOT EXCEED STOCK LENGTH!", False)
                txtCutLength.Focus()
                Return False
            End If
        End If

        If Val(txtRepeat.Text) <= 0 Then
            OptOK("INVALID INPUT" & vbNewLine & vbNewLine & "MUST BE AT LEAST 1", False)
            txtRepeat.Focus()
            Return False
        End If


        ' The minimum stock length is 20 for v1400 and 26 for every other version, e.g. 22 passes
        ' on v1400 but fails elsewhere.
        If RhinoVersion = RV.v1400 Then
            If Val(txtStkLen.Text) < 20 Then
                OptOK("STOCK LENGTH IS TOO SMALL!" & vbNewLine & vbNewLine & "STOCK LENGTH MUST BE AT LEAST 20", False)
                txtStkLen.Focus()
                Return False
            End If
        Else
            If Val(txtStkLen.Text) < 26 Then
                OptOK("STOCK LENGTH IS TOO SMALL!" & vbNewLine & vbNewLine & "STOCK LENGTH MUST BE AT LEAST 26", False)
                txtStkLen.Focus()
                Return False
            End If
        End If


        ' This repeats the cut-versus-stock test from the stock side, so whichever field is wrong
        ' when they are equal, the earlier check fires first.
        If RhinoVersion <> RV.vRhinoStop_1 And
           RhinoVersion <> RV.vRhinoStop_2 Then
            If Val(txtStkLen.Text) <= Val(txtCutLength.Text) Then
                OptOK("STOCK LENGTH IS TOO SMALL!" & vbNewLine & vbNewLine & "MUST BE GREATER THAN CUT LENGTH", False)
                txtStkLen.Focus()
                Return False
            End If
        End If


        ' An mStroke of -1 skips the saw feed checks. Otherwise the feed must be above 0 and at
        ' most Vel(mStroke), e.g. with Vel 50 a feed of 50 passes and 50.1 fails.
        If mStroke <> -1 Then
            Select Case Val(txtSawFeed.Text) <= 0
                Case True
                    OptOK("SAW FEED IS TOO SLOW!" & vbNewLine & vbNewLine & "MUST BE GREATER THAN 0", False)
                    txtSawFeed.Focus()
                    Return False
            End Select

            Select Case Val(txtSawFeed.Text) > Vel(mStroke)
                Case True
                    OptOK("SAW FEED TOO HIGH!" & vbNewLine & vbNewLine & "MUST BE LESS THAN " & Vel(mStroke), False)
                    txtSawFeed.Focus()
                    Return False
            End Select
        End If

        ' Depth must lie in (0, 10], so 10 passes and 10.01 fails.
        Select Case Val(txtDepth.Text) <= 0
            Case True
                OptOK("PART DEPTH TOO SMALL!" & vbNewLine & vbNewLine & "MUST BE AT LEAST 0", False)
                txtDepth.Focus()
                Return False
        End Select

        Select Case Val(txtDepth.Text) > 10
            Case True
                OptOK("PART DEPTH TOO LARGE!" & vbNewLine & vbNewLine & "MUST BE LESS THAN 10", False)
                txtDepth.Focus()
                Return False
        End Select

        ' The string literals are converted to numbers for the comparison, so height must lie in
        ' (0, 5].
        Select Case Val(txtHeight.Text) <= "0"
            Case True
                OptOK("PART HEIGHT TOO SMALL!" & vbNewLine & vbNewLine & "MUST BE AT LEAST 0", False)
                txtHeight.Focus()
                Return False
        End Select

        Select Case Val(txtHeight.Text) > "5"
            Case True
                OptOK("PART HEIGHT TOO LARGE!" & vbNewLine & vbNewLine & "CANNOT BE LARGER THAN 5", False)
                txtHeight.Focus()
                Return False
        End Select

        ' Both angles must lie within 45 to 135 inclusive, so 45 and 135 pass and 44.9 fails.
        Select Case Val(txtTAngle.Text) < 45
            Case True
                OptOK("TRAILING ANGLE IS TOO SMALL!" & vbNewLine & vbNewLine & "CANNOT BE LESS THAN 45", False)
                txtTAngle.Focus()
                Return False
        End Select

        Select Case Val(txtTAngle.Text) > 135
            Case True
                OptOK("TRAILING ANGLE IS TOO LARGE!" & vbNewLine & vbNewLine & "CANNOT BE GREATER THAN 135", False)
                txtTAngle.Focus()
                Return False
        End Select

        Select Case Val(txtLAngle.Text) < 45
            Case True
                OptOK("LEADING ANGLE IS TOO Small!", False)
                txtLAngle.Focus()
                Return False
        End Select

        Select Case Val(txtLAngle.Text) > 135
            Case True
                OptOK("LEADING ANGLE IS TOO LARGE!", False)
                txtLAngle.Focus()
                Return False
        End Select

        ' Both trims must be positive here even though UpdatePartParam and the cutlist can load 0.
        Select Case Val(txtTTrim.Text) <= 0
            Case True
                OptOK("TRIM MUST BE GREATER THAN 0", False)
                txtTTrim.Focus()
                Return False
        End Select

        Select Case Val(txtLTrim.Text) <= 0
            Case True
                OptOK("TRIM MUST BE GREATER THAN 0", False)
                txtLTrim.Focus()
                Return False
        End Select

        Return True

        Exit Function
        err_:
        SafelyDisplayError(Err.Description, "")
        Return False
    End Function

    ''' <summary>
    ''' Only v545 and v145 use barcode lookup; on other versions the call returns with nothing
    ''' changed.
    ''' </summary>
    Public Sub SelectScannedPart(sBarcode As String)
        On Error GoTo err_
        If Not (RhinoVersion = RV.v545 Or
           RhinoVersion = RV.v145) Then Exit Sub
        ' Empty and null barcodes are excluded, so an empty scan never matches a cutlist row.
        Dim rsbar = GetDataView("SELECT * FROM CUTLIST WHERE (Barcode = '" & Strings.Replace(sBarcode, "'", "''") & "') AND (Barcode <> '') AND NOT(Barcode IS NULL)",
                                DataDB, "", True)
        ' The scanned code is shown even when no row matches.
        txtBarcode.Text = sBarcode
        If rsbar.Count > 0 Then
            txtCutLength.Text = NullCheckSingle(rsbar(0)("LENGTH"))
            SelectedPart = NullCheckStr(rsbar(0)("NAME"))
            ' EXTRUSION values take priority. Cutlist depth, height and name are used only when
            ' UpdatePartParam fails. A row with an empty NAME returns True from UpdatePartParam
            ' and leaves the current depth and height in place.
            If UpdatePartParam() = False Then
                txtDepth.Text = NullCheckSingle(rsbar(0)("PartDepth"))
                txtHeight.Text = NullCheckSingle(rsbar(0)("PartHeight"))
                txtPart.Text = NullCheckStr(rsbar(0)("NAME"))
            End If
            ' Repeat count and both angles always come from the cutlist row, whatever
            ' UpdatePartParam found.
            txtRepeat.Text = NullCheckSingle(rsbar(0)("QTY"))
            txtLAngle.Text = NullCheckSingle(rsbar(0)("LeadAngle"))
            txtTAngle.Text = NullCheckSingle(rsbar(0)("TrailAngle"))
        Else
            OPTMSG("BARCODE NOT FOUND IN CUTLIST", False)
        End If
        If Not rsbar Is Nothing Then
            rsbar.Dispose()
            rsbar = Nothing
        End If
        Exit Sub
        err_:
        SafelyDisplayError(Err.Description, "")
    End Sub

    ''' <summary>
    ''' Clearing reruns the control's load handler to reset the screen.
    ''' </summary>
    Private Sub btnClear_Click(sender As Object, e As EventArgs) Handles btnClear.Click
        ctlManualCutting_Load(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Loads the stock, measures its leading end and clamps it. It then makes an optional leading
    ''' trim and, for each repeat, moves the pusher target back one part length, cuts and removes
    ''' the part, before handing off the drop. Failed steps jump to err_ and exit silently; runtime
    ''' errors go to errHandler.
    ''' </summary>
    Private Sub StartCutting()
        On Error GoTo errHandler
        Dim i As Integer
        Dim part_len, ang, LeadAng, TrailAng, lcut, rcut As Single
        Dim lcent As Integer
        Dim depth As Single
        Dim pCut As Single = 0 'dont remove for now
        Dim Pos, CutAdj As Single

        ' The stock is loaded using its length plus Backup as the first argument and its plain
        ' length as the second.
        If LoadMachine(Val(txtStkLen.Text) + Backup, Val(txtStkLen.Text), False) = False Then GoTo err_

        Pos = SMPosition(mPusher, False)
        part_len = Val(txtStkLen.Text)
        ' Measure returns -1 on failure, which the next line turns into a silent exit.
        lcent = Measure(Pos, part_len) 'leading end of material

        If lcent = -1 Then GoTo err_
        If Not (InfeedClampPart(SMPosition(mPusher, False), lcent)) = True Then GoTo err_

        lcut = Val(txtLTrim.Text)
        rcut = Val(txtTTrim.Text)

        LeadAng = Val(txtLAngle.Text)
        TrailAng = Val(txtTAngle.Text)

        depth = Val(txtDepth.Text)

        'START CUTTING
        If lcut > 0 Then
            'If first cut is non-zero, size for leading, set cut adjust
            If FEED_LEFT_TO_RIGHT Then ' MATERIAL FEED LEFT TO RIGHT
                ' CutAdj is set only for LeadAng above 90 when feeding left to right, or below 90
                ' when feeding right to left; otherwise it stays 0.
                If LeadAng > 90 Then
                    CutAdj = AngleCutAdd(LeadAng, depth, False)
                End If
            Else ' MATERIAL FEED RIGHT TO LEFT
                If LeadAng < 90 Then
                    CutAdj = AngleCutAdd(LeadAng, depth, False)
                End If
            End If

            ' Example: lcent 100, lcut 2, MiterAdjust 0 and CutAdj 0 give a target of 98.
            MASTER_POSITION(0) = lcent - lcut + MiterAdjust(LeadAng, 0) - CutAdj
            SafeZoneCheckNew(MASTER_POSITION(0))
            SMMove(MASTER_POSITION(0), mPusher, False, False, 0, False)

            ' A nonzero BackUpMove after a move causes a second move to that position, bracketed
            ' by quarter-second waits, followed by a stop or cancel check that halts all runs.
            If Not BackUpMove = 0 Then
                lblStatusBar.Text = "BACKING PUSHER OUT OF SAFE ZONE!"
                Wait(0.25)
                SMMove(BackUpMove, mPusher, False, False, 0, False)
                If Stop_Button(0) = True OrElse FabCancel = True Then
                    Halt_ALL_Runs()
                    GoTo err_
                End If
                Wait(0.25)
            End If

            If ExecuteCutorTrim(LeadAng, 90, True, False, "MITER", 0) = False Then GoTo err_

            ' ang keeps the angle of the last cut, so the loop can tell when the leading end needs
            ' re-cutting.
            ang = LeadAng
        End If

        i = 0
        ' Val(txtRepeat.Text) is re-read on every pass of the loop.
        Do While i < Val(txtRepeat.Text)
            ' On the first pass after a leading trim, the leading end is already cut, so the
            ' re-cut block is skipped.
            If Not (i = 0) Or lcut <= 0 Then ' if leading cut is greater than 0 then skip the following
                ' --- code starts here ---
                If Not (ang = LeadAng) Then 'only re-cut very first time
                    If FEED_LEFT_TO_RIGHT = False Then
                        ' CALCULATE SAW POSITION
                        If Langle > ang Then
                            ' The kerf term is added or left out depending on how Langle compares
                            ' with ang, and that comparison flips with feed direction.
                            MASTER_POSITION(0) = MASTER_POSITION(0) - (pCut + AngleCutAdd(LeadAng, depth, False))
                        Else
                            MASTER_POSITION(0) = MASTER_POSITION(0) - (pCut + AngleCutAdd(LeadAng, depth, False) + AngleKerf(Langle, -1))
                        End If
                    Else ' MATERIAL FEED LEFT TO RIGHT
                        ' CALCULATE SAW POSITION
                        If Langle < ang Then
                            MASTER_POSITION(0) = MASTER_POSITION(0) - (pCut + AngleCutAdd(LeadAng, depth, False))
                        Else
                            MASTER_POSITION(0) = MASTER_POSITION(0) - (pCut + AngleCutAdd(LeadAng, depth, False) + AngleKerf(Langle, -1))
                        End If
                    End If
                    SafeZoneCheckNew(MASTER_POSITION(0))
                    SMMove(MASTER_POSITION(0), mPusher, False, False, 0, False)

                    If Not BackUpMove = 0 Then
                        lblStatusBar.Text = "BACKING PUSHER OUT OF SAFE ZONE!"
                        Wait(0.25)
                        SMMove(BackUpMove, mPusher, False, False, 0, False)
                        If Stop_Button(0) = True OrElse FabCancel = True Then
                            Halt_ALL_Runs()
                            GoTo err_
                        End If
                        Wait(0.25)
                    End If

                    If ExecuteCutorTrim(LeadAng, ang, False, False, "MITER", 0) = False Then GoTo err_
                    ang = LeadAng
                End If
            End If

            ' Each part moves the target back by the cut length less the angle additions at both
            ' ends, plus trailing kerf and miter adjustment.
            MASTER_POSITION(0) = MASTER_POSITION(0) - (AngleKerf(Tangle, -1) + ((Val(txtCutLength.Text) - AngleCutAdd(Tangle, depth, False) - AngleCutAdd(LeadAng, depth, False))) + MiterAdjust(Langle, Tangle))

            ' INCLUDE CUT ADJUST
            pCut = AngleCutAdd(Tangle, depth, False)

            SafeZoneCheckNew(MASTER_POSITION(0))
            SMMove(MASTER_POSITION(0), mPusher, False, False, 0, False)

            ' IF SAFE ZONE CONDITION IS NOT MET THEN...
            If Not BackUpMove = 0 Then
                lblStatusBar.Text = "BACKING PUSHER OUT OF SAFE ZONE!"
                Wait(0.25)
                SMMove(BackUpMove, mPusher, False, False, 0, False)
                If Stop_Button(0) = True OrElse FabCancel = True Then
                    Halt_ALL_Runs()
                    GoTo err_
                End If
                Wait(0.25)
            End If

            ' ang becomes TrailAng, so the next pass's angle test sees which angle the saw last
            ' cut at.
            If ExecuteCutorTrim(TrailAng, ang, False, False, "MITER", 0) = False Then GoTo err_
            ang = TrailAng
            If RemovePart(0) = False Then GoTo err_
            ' --- code ends here ---
            i += 1
        Loop

        ' The status reads CUT COMPLETED only if ManageDrop succeeds.
        If ManageDrop(False, True, 0, 90, "MITER") = False Then GoTo err_
        lblStatusBar.Text = "CUT COMPLETED"
        Exit Sub

        ' Step failures leave the status bar as it was and show no message.
        err_:
        Exit Sub

        errHandler:
        SafelyDisplayError(Err.Description, "")
    End Sub

    ''' <summary>
    ''' Saves a manual cut count to TotalsLog. For each repeat it waits for Continue, moves the
    ''' pusher to the cut length, adding Jigtool below MinDim, counts the cut and, when Backup is
    ''' above 0, moves to the backup position.
    ''' </summary>
    Private Sub ManualStop()
        On Error GoTo err_1

        Dim dcTotalsLog As New DataCls("SELECT * FROM TotalsLog", DataDB, True, True, True)
        ' OnRowUpdated_ID runs as the adapter writes rows during UpdateTable.
        AddHandler dcTotalsLog.DA.RowUpdated, New SqlRowUpdatedEventHandler(AddressOf OnRowUpdated_ID)
        ' An empty TotalsLog gets a zeroed row so that Rows(0) exists for the counter.
        If dcTotalsLog.DT.Rows.Count < 1 Then
            Dim row As DataRow = dcTotalsLog.DT.NewRow
            row("PatternsCompleted") = 0
            row("TotalYield") = 0
            row("CutsCompleted") = 0
            row("PartsCreated") = 0
            row("ManualCuts") = 0
            dcTotalsLog.AddRow(row)
        End If

        ' Val(txtRepeat.Text) is read once when the loop starts.
        For i As Integer = 1 To Val(txtRepeat.Text)
' A SystemHalt jumps back here, repeating the current repeat without advancing i.
NextRepeatManual:
            MASTER_POSITION(0) = Val(txtCutLength.Text) 'master position is now set to cut length
            ' Example: with MinDim 10, a cut length of 8 prompts for the jig and moves to 8 plus
            ' Jigtool.
            If MASTER_POSITION(0) < MinDim(mPusher) Then OPTMSG("ATTACH JIG TOOL", False)
            lblStatusBar.Text = "PRESS CONTINUE TO MOVE TO CUT POSITION"
            FindContinue()

            lblStatusBar.Text = "MOVING TO CUT POSITION..."
            If MASTER_POSITION(0) < MinDim(mPusher) Then
                SMMove(MASTER_POSITION(0) + Jigtool, mPusher, False, False, 0, False)
            Else
                SMMove(MASTER_POSITION(0), mPusher, False, False, 0, False)
            End If

            'Mark total manual cuts
            dcTotalsLog.DT.Rows(0)("ManualCuts") = NullCheckNum(dcTotalsLog.DT.Rows(0)("ManualCuts"), 0) + 1

            ' The cut is counted before this check, so a stopped move still adds to ManualCuts,
            ' and a repeat redone after SystemHalt adds again.
            If Stop_Button(0) = True OrElse FabCancel = True Then GoTo err_
            If SystemHalt = True Then GoTo NextRepeatManual
            ' A Backup of 0 skips the backup move and goes on to the next repeat.
            If Backup > 0 Then
                lblStatusBar.Text = "PRESS CONTINUE TO MOVE TO BACKUP POSITION"
                FindContinue()

                lblStatusBar.Text = "MOVING TO BACKUP POSITION..."
                If MASTER_POSITION(0) < MinDim(mPusher) Then
                    SMMove(MASTER_POSITION(0) + Backup + Jigtool, mPusher, False, False, 0, False)
                Else
                    SMMove(MASTER_POSITION(0) + Backup, mPusher, False, False, 0, False)
                End If
                If Stop_Button(0) = True OrElse FabCancel = True Then GoTo err_
                If SystemHalt = True Then GoTo NextRepeatManual
            Else
                GoTo removepart
            End If

removepart:
        Next
        lblStatusBar.Text = "CUT COMPLETED"

        dcTotalsLog.UpdateTable()
        dcTotalsLog.Dispose()
        dcTotalsLog = Nothing

        Me.Enabled = True 'enable controls back
        frmMain.Cursor = Cursors.Default
        Exit Sub

        ' A stop or cancel still saves the counts, then halts the pusher and restores the controls
        ' and cursor.
        err_:
        dcTotalsLog.UpdateTable()
        dcTotalsLog.Dispose()
        dcTotalsLog = Nothing
        SMHalt(mPusher, False) 'halt pusher on screen activity, in case stop button was pressed down
        Me.Enabled = True 'enable controls back
        frmMain.Cursor = Cursors.Default
        Exit Sub

        ' A runtime error disposes the table without calling UpdateTable; dcTotalsLog may be
        ' Nothing if its constructor failed.
        err_1:
        If Not dcTotalsLog Is Nothing Then dcTotalsLog.Dispose()
        dcTotalsLog = Nothing
        SafelyDisplayError(Err.Description, "")
    End Sub
End Class
