' Runs a pusher calibration screen with operator-guided sequences that move the pusher axis, run
' the saw and rewrite values held in the globals imported from modTPSGlobals. The
' minimum-dimension sequence goes expected cut, move, cut, measured cut, adjust. The scale
' sequence goes first point, second point, measured move, adjust. ResetControls returns both
' sequences to their first step by enabling and disabling controls in turn. Two more handlers make
' a notch test cut and a length test cut, ask for the measured results and save corrected settings
' through Update_defaults. Most motion steps check Stop_Button(0) and SystemHalt afterwards and
' reset the screen when either is set.
Imports EvviVik.modTPSGlobals
Public Class ctlCalibratePusher

    ''' <summary>
    ''' Notch test cut: homes, cuts a notch, asks for its measured start and width, and turns them
    ''' into new Eye_to_SawOUT and Saw_Spacing values.
    ''' </summary>
    Private Sub btnCalibrate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCalibrate.Click
        On Error GoTo ErrorMessage

        ' Cleared first so a stop left over from an earlier run does not end the load wait at
        ' once.
        Stop_Button(0) = False 'RESET STOP BUTTON = FALSE

        'CHECK IF RACK IS LOADED WITH MATERIAL
        Dim Str As String
        ' Without material at the infeed eye, polls every 0.25 s until it appears. The wait ends
        ' on a keypad answer of NO, the stop flag or SMStop, and those exits leave without homing
        ' or cutting.
        If Not ReadEyeIN() Then
            Str = "PLEASE LOAD MACHINE WITH STICK LONGER THAN 12 INCHES."
            SetOptMsg(Str)
            Do Until ReadEyeIN()
                If ReturnKeyStr = "NO" Then Stop_Button(0) = True
                'CHECK FOR STOP BUTTON
                If Stop_Button(0) = True Then
                    Exit Sub
                End If
                If SMStop(0, False) Then Exit Sub
                Wait(0.25)
            Loop
            close_frmoptmsg()
        End If
        Dim PreStockPosition As Single

        READ_HOME(0)
        SET_HOME()

        READ_CUT2(Eye_to_SawOUT)
        SET_HOME()                       'SET THE PUSHER HOME


        PreStockPosition = 0

        'MAKE TEST CUT
        FireNotch()
        Wait(0.25)
        FireSawIn()
        EjectMaterial(False)

        'ASK USER IF MEASUREMENT IS CORRECT
        Dim Msg As String

        Dim SuggestedNotchStart As Single

        ' Offers a default that reverses the formula used later for the default 0.632 width. With
        ' Eye_to_SawOUT 12.691 and NotchOffset 2.375, it suggests 12.691 - 2.375 - 0.316 = 10.000.
        SuggestedNotchStart = Val(Format(Eye_to_SawOUT - NotchOffset - 0.316, UoMformat))

        Msg = "PLEASE INPUT THE DISTANCE FROM THE LEADING EDGE TO THE START OF THE NOTCH."
        Dim Notch_StartBlade1 As Single
        ' Val turns a blank or cancelled box into 0, which then flows into the formula unchanged.
        Notch_StartBlade1 = Val(InputBox(Msg, "NOTCH DISTANCE", SuggestedNotchStart))

        Dim EnteredNotchWidth As Single
        EnteredNotchWidth = Val(InputBox("PLEASE ENTER THE NOTCH WIDTH.", "NOTCH WIDTH", ".632"))

        'CALCULATE NOTCH OFFSET BASED ON USER INPUT
        Notch_StartBlade1 = Notch_StartBlade1 + 0.5 * EnteredNotchWidth

        'GET THE PIECE LENGTH FROM USER
        Dim PieceLength As Single
        PieceLength = Val(GET_DECIMAL(InputBox("PLEASE INPUT THE PIECE LENGTH.", "SAW SPACING", Saw_Spacing)))

        'UPDATE NOTCHER CONTROL VARIABLES
        NotchOffset = 2.375
        ' The entered leading edge plus half the notch width gives the notch centre, which is
        ' added to the fixed offset. For example, 10 + 0.316 = 10.316, and 2.375 + 10.316 =
        ' 12.691.
        Eye_to_SawOUT = NotchOffset + Notch_StartBlade1
        Saw_Spacing = PieceLength
        'UPDATE NOTCHER CONTROL VARIABLES
        Update_defaults()                '----------UPDATE NOTCHER VARIABLES FROM FORM--------
        Exit Sub

' Any runtime error jumps here, shows the description and re-enables the control before leaving.
ErrorMessage:
        SafelyDisplayError(Err.Description, "")
        Me.Enabled = True
        Exit Sub

    End Sub

    ''' <summary>
    ''' Length test cut: moves the pusher by a requested length plus kerf, asks for the measured
    ''' piece and rescales the servo calibration in proportion to the error.
    ''' </summary>
    Private Sub btnTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTest.Click
        On Error GoTo ErrorMessage

        Dim PreStockPosition As Single

        PreStockPosition = Val(txtStockSize.Text) + Backup

        Stop_Button(0) = False 'RESET STOP BUTTON = FALSE


        'CHECK IF A PART IS PRESENT ON THE RACK
        EjectMaterial(False)

        'CHECK IF RACK IS LOADED WITH MATERIAL
        Dim Str As String
        ' Same load wait as the notch cut, with the 0.25 s polling and the same three exits.
        If Not ReadEyeIN() Then
            Str = "PLEASE LOAD MACHINE WITH STICK LONGER THAN 85 INCHES."
            SetOptMsg(Str)
            Do Until ReadEyeIN()
                If ReturnKeyStr = "NO" Then Stop_Button(0) = True
                'CHECK FOR STOP BUTTON
                If Stop_Button(0) = True Then
                    Exit Sub
                End If
                If SMStop(0, False) Then Exit Sub
                Wait(0.25)
            Loop
            close_frmoptmsg()
        End If

        READ_HOME(0)
        SET_HOME()

        READ_CUT2(Eye_to_SawOUT)
        SET_HOME()

        '_____ASSUMES MACHINE IS HOMED AND ACCURATE______

        Dim Str1 As String
        Dim InputStr As String
        'GET TEST_CUT DISTANCE FROM USER
        Str = "75"

        Str1 = "ENTER CUT LENGTH TO CALIBRATE"
        ' Keypad entry with 75 preset. Its sValue holds the typed text after the dialog closes.
        OPTMSG(Str1, False)
        With frmKeypad
            .sValue = Str
            .bPassCode = False
            .ShowDialog()
            InputStr = .sValue
        End With

        Dim MoveDistance As Single
        Dim PreCalibrationCutLength As Single
        Dim UntestedCalibration As Single
        Dim CurrentCalibration As Single
        ' Kerf is added so the move allows for the material the blade removes.
        MoveDistance = Val(InputStr) + Saw_Kerf
        READ_CUT2(MoveDistance)

        UntestedCalibration = Val(InputStr) * YasCalibration(mPusher)

        PreCalibrationCutLength = CSng(Format(Math.Abs(SMPosition(mPusher, False)), UoMformat))


        Dim LengthofTestPiece As Single


        LengthofTestPiece = Val(GET_DECIMAL(InputBox("ENTER THE PIECE LENGTH.", "PART LENGTH", Val(InputStr))))
        ' Val gives 0 for a blank or cancelled box, which is taken as the length requested.
        If LengthofTestPiece = 0 Then LengthofTestPiece = Val(InputStr)
        Dim CorrectedCalibration As Single

        CorrectedCalibration = LengthofTestPiece * UntestedCalibration / Val(InputStr)
        ' Works out to current calibration × measured ÷ requested. With 75 requested, 75.5
        ' measured and calibration 1000, the result is 75500 / 75 ≈ 1006.67.
        CurrentCalibration = CorrectedCalibration / Val(InputStr)
        ' The new value is stored only when the error is greater than the axis tolerance. A
        ' smaller error keeps the old calibration but still saves and restarts below.
        If Math.Abs(Val(InputStr) - LengthofTestPiece) > Tol(mPusher) Then

            YasCalibration(mPusher) = CurrentCalibration
        End If

        EjectMaterial(False)

        ' Writes the settings to file before SetNotcherCalibration passes the pusher calibration
        ' on.
        Update_defaults() 'PUPDATE pusher CONTROL VARIABLES TO FILE
        'NEW FUNCTION CALL
        SetNotcherCalibration(mPusher)

        ' After telling the operator to restart, the End statement ends the whole application.
        OPTMSG("RESTART PROGRAM", False)

        End


        Exit Sub
ErrorMessage:
        SafelyDisplayError(Err.Description, "")
        Me.Enabled = True
        Exit Sub

    End Sub

    ''' <summary>
    ''' Puts this instance in the global CurctlCalibratePusher so other code can reach the loaded
    ''' screen, then builds the layout.
    ''' </summary>
    Private Sub ctlCalibratePusher_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CurctlCalibratePusher = Me
        Call LoadScreen()
    End Sub

    Sub LoadScreen()


        ' Passes the PUSHER axis to the homed-motor check before any buttons are enabled.
        CheckForHomedMotors("PUSHER")

        Call ResetControls()

        ' With encoder numerator 2 or the v900_2 build, the left column gets 43.7% of the width.
        ' In every other case it is collapsed to 0.
        If EncoderNumerator = 2 Then
            TableLayoutPanel3.ColumnStyles(0).Width = 43.7
            TableLayoutPanel3.ColumnStyles(1).Width = 56.3
            Panel7.Visible = True
        ElseIf RhinoVersion = RV.v900_2 Then
            TableLayoutPanel3.ColumnStyles(0).Width = 43.7
            TableLayoutPanel3.ColumnStyles(1).Width = 56.3
            Panel7.Visible = True
        Else
            TableLayoutPanel3.ColumnStyles(0).Width = 0
            TableLayoutPanel3.ColumnStyles(1).Width = 100
            Panel7.Visible = True
        End If
        ' The Rhino pusher and stop builds override the layout above. They hide Panel7 and the
        ' clamp toggle and relabel the cut button as a pusher backup step.
        If RhinoVersion = RV.vRhinoPusher_1 Or RhinoVersion = RV.vRhinoStop_1 Or RhinoVersion = RV.vRhinoPusher_2 Or RhinoVersion = RV.vRhinoStop_2 Then
            TableLayoutPanel3.ColumnStyles(0).Width = 43.7
            TableLayoutPanel3.ColumnStyles(1).Width = 56.3
            Panel7.Visible = False
            Label12.Text = "2. Push part against pusher and make cut"
            btnExecuteCut.Text = "BACKUP PUSHER"
            btnExecuteCut.BackColor = Color.DimGray
            btnExecuteCut.Font = New System.Drawing.Font("Arial Rounded MT Bold", 11, System.Drawing.FontStyle.Regular)
            btnSawOutClamp.Visible = False
        End If


    End Sub

    ''' <summary>
    ''' Step two of the minimum-dimension sequence: moves the pusher to the expected cut length.
    ''' </summary>
    Private Sub btnMovePusher_Click(sender As Object, e As EventArgs) Handles btnMovePusher.Click
        On Error GoTo ErrorMessage
        Me.Enabled = False
        frmMain.Cursor = Cursors.WaitCursor

        ' A non-numeric entry reads as 0 through Val, so it is rejected here like any value of 0
        ' or less.
        If Val(txtExpectedCut.Text) > 0 Then
            If RhinoVersion = RV.vRhinoPusher_1 Or RhinoVersion = RV.vRhinoStop_1 Or RhinoVersion = RV.vRhinoPusher_2 Or RhinoVersion = RV.vRhinoStop_2 Then
                ' On Rhino builds, a cut shorter than MinDim needs the jig tool. The move is
                ' lengthened by Jigtool. For example, a 2 cut with Jigtool 4 moves to 6.
                If Val(txtExpectedCut.Text) < MinDim(mPusher) Then
                    OPTMSG("INSERT JIG TOOL", False)
                    SMMove(Val(txtExpectedCut.Text) + Jigtool, mPusher, False, False, 0, False)
                Else
                    SMMove(Val(txtExpectedCut.Text), mPusher, False, False, 0, False)
                End If
            Else
                SMMove(Val(txtExpectedCut.Text), mPusher, False, False, 0, False)
            End If
        Else
            OPTMSG("CUT TOO SMALL!", False)
            Call ResetControls()
            Me.Enabled = True
            frmMain.Cursor = Cursors.Default
            Exit Sub
        End If

        If Stop_Button(0) = True Or SystemHalt Then
            Call ResetControls()
            Me.Enabled = True
            frmMain.Cursor = Cursors.Default
            Exit Sub
        End If

        ' Unlocks the next step. The Rhino builds also allow the measured cut and adjustment
        ' straight away.
        If RhinoVersion = RV.vRhinoPusher_1 Or RhinoVersion = RV.vRhinoStop_1 Or RhinoVersion = RV.vRhinoPusher_2 Or RhinoVersion = RV.vRhinoStop_2 Then
            btnAdjustMindim.Enabled = True
            btnExecuteCut.Enabled = True
            btnMovePusher.Enabled = False
            txtMeasuredCut.Enabled = True
        Else
            btnExecuteCut.Enabled = True
            txtExpectedCut.Enabled = False
            btnMovePusher.Enabled = False
        End If

        Me.Enabled = True
        frmMain.Cursor = Cursors.Default
        Exit Sub

ErrorMessage:
        SafelyDisplayError(Err.Description, "")
        Me.Enabled = True
        Exit Sub
    End Sub

    ''' <summary>
    ''' Makes the calibration cut at the current pusher position with the saw-out rollers on.
    ''' </summary>
    Private Sub btnExecuteCut_Click(sender As Object, e As EventArgs) Handles btnExecuteCut.Click
        On Error GoTo ErrorMessage
        Me.Enabled = False
        frmMain.Cursor = Cursors.WaitCursor

        Dim goodCalibration As Boolean

        TurnOnOutput(ROLL_S_OUT)
        Wait(0.25)

        ' Moves the pusher out so the rollers catch the cut part. It uses a fixed 10 when
        ' SawToHSawIn is 0, otherwise SawToHSawIn + 3.
        If SawToHSawIn = 0 Then
            SMMove(10, mPusher, False, False, 0, False)                                'MOVE THE PUSHER OUT 10" SO ROLLERS CATCH PART COMING OUT
        Else
            SMMove(SawToHSawIn + 3, mPusher, False, False, 0, False)
        End If

        'CHECK FOR SHUTDOWN
        If Stop_Button(0) = True Or SystemHalt Then
            Call ResetControls()
            Me.Enabled = True
            frmMain.Cursor = Cursors.Default
            Exit Sub
        End If

        ClampSawON()

        If bHasMiter Then
            ' The miter or upcut cycle reports whether it finished. A False result resets the
            ' screen like a stop, with the rollers and clamp left as they are.
            goodCalibration = RunMiterSaw(0.65, 1, True, False, False)                             'RUN CUT CYCLE
        Else
            goodCalibration = RunUpcutSaw(2)
        End If

        'CHECK FOR SHUTDOWN
        If Stop_Button(0) = True Or SystemHalt Or goodCalibration = False Then
            Call ResetControls()
            Me.Enabled = True
            frmMain.Cursor = Cursors.Default
            Exit Sub
        End If

        ClampSawOff()
        TurnOffOutput(ROLL_S_OUT)

        If RhinoVersion = RV.vRhinoPusher_1 Or RhinoVersion = RV.vRhinoStop_1 Or RhinoVersion = RV.vRhinoPusher_2 Or RhinoVersion = RV.vRhinoStop_2 Then
            btnMovePusher.Enabled = True
            btnExecuteCut.Enabled = False
            btnAdjustMindim.Enabled = True
            txtMeasuredCut.Enabled = True
        Else
            btnExecuteCut.Enabled = False
            btnAdjustMindim.Enabled = True
            txtMeasuredCut.Enabled = True
        End If

        Me.Enabled = True
        frmMain.Cursor = Cursors.Default
        Exit Sub

ErrorMessage:
        SafelyDisplayError(Err.Description, "")
        Me.Enabled = True
        Exit Sub
    End Sub

    ''' <summary>
    ''' Adds the measured-minus-expected error to MinDim and re-homes. For example, expected 3 and
    ''' measured 3.1 raise MinDim by 0.1.
    ''' </summary>
    Private Sub btnAdjustMindim_Click(sender As Object, e As EventArgs) Handles btnAdjustMindim.Click
        On Error GoTo ErrorMessage
        Me.Enabled = False
        frmMain.Cursor = Cursors.WaitCursor
        'UPDATE NEW MINDIM
        Dim DIFFERENCE_in_INCH As Single
        DIFFERENCE_in_INCH = Val(txtMeasuredCut.Text) - Val(txtExpectedCut.Text)   'THIS VALUE SHOULD NEVER BE NEGATIVE!!!
        MinDim(mPusher) = MinDim(mPusher) + DIFFERENCE_in_INCH
        OPTMSG("PUSHER MINDIM SET TO: " & MinDim(mPusher).ToString & " PUSHER WILL NOW HOME AND FIND SAW TO EYE IN VALUE", False)

        SMHome(mPusher, False)

        'CHECK FOR SHUTDOWN
        If Stop_Button(0) = True Or SystemHalt Then
            Call ResetControls()
            Me.Enabled = True
            frmMain.Cursor = Cursors.Default
            Exit Sub
        End If

        ' After homing, moves to 0.125 + Backup past MinDim, or past 0 when MinDim is not
        ' positive.
        If MinDim(mPusher) > 0 Then
            SMMove(MinDim(mPusher) + 0.125 + Backup, mPusher, False, False, 0, False)
        Else
            SMMove(0.125 + Backup, mPusher, False, False, 0, False)
        End If

        'CHECK FOR SHUTDOWN
        If Stop_Button(0) = True Or SystemHalt Then
            Call ResetControls()
            Me.Enabled = True
            frmMain.Cursor = Cursors.Default
            Exit Sub
        End If

        Dim PHOTO_EYE_to_SAW_Sum As Single
        ' Only stock-measuring machines that are not Rhino builds re-learn the saw-to-eye
        ' distance. The MeasureStock result is added to PhotoEYE_to_SAW as a correction.
        If bMeasureStock And RhinoVersion <> RV.vRhinoPusher_1 And RhinoVersion <> RV.vRhinoPusher_2 And RhinoVersion <> RV.vRhinoStop_1 And RhinoVersion <> RV.vRhinoStop_2 Then
            PHOTO_EYE_to_SAW_Sum = MeasureStock()
            'CHECK FOR SHUTDOWN
            If Stop_Button(0) = True Or SystemHalt Then
                Call ResetControls()
                Me.Enabled = True
                frmMain.Cursor = Cursors.Default
                Exit Sub
            End If

            PhotoEYE_to_SAW += PHOTO_EYE_to_SAW_Sum
            OPTMSG("NEW SAW TO EYE IN VALUE: " & PhotoEYE_to_SAW.ToString, False)

            ' Moves the pusher to the Backup position.
            SMMove(Backup, mPusher, False, False, 0, False)

            'CHECK FOR SHUTDOWN
            If Stop_Button(0) = True Or SystemHalt Then
                Call ResetControls()
                Me.Enabled = True
                frmMain.Cursor = Cursors.Default
                Exit Sub
            End If

        End If

        Call ResetControls()
        Me.Enabled = True
        frmMain.Cursor = Cursors.Default
        Exit Sub

ErrorMessage:
        SafelyDisplayError(Err.Description, "")
        Me.Enabled = True
        Exit Sub
    End Sub

    ''' <summary>
    ''' Sets both sequences to their first step: expected cut and first move point enabled, every
    ''' later step disabled.
    ''' </summary>
    Private Sub ResetControls()
        txtExpectedCut.Enabled = True
        btnMovePusher.Enabled = True


        txtMeasuredCut.Enabled = False
        btnAdjustMindim.Enabled = False
        btnExecuteCut.Enabled = False

        txtMeasuredMove.Enabled = False
        btnAdjustCalibration.Enabled = False
        btnMoveTo1.Enabled = True
        btnMoveTo.Enabled = False


    End Sub


    Private Sub btnExit_Click(sender As Object, e As EventArgs) Handles btnExit.Click
        ShowScreen(ShowScreenTypes.MainMenu, True, True, True)
    End Sub

    ''' <summary>
    ''' The button colour holds the toggle state: DimGray means the saw-out roller output is off,
    ''' Green means it is on.
    ''' </summary>
    Private Sub btnSawOutClamp_Click(sender As Object, e As EventArgs) Handles btnSawOutClamp.Click
        If btnSawOutClamp.BackColor = Color.DimGray Then

            TurnOnOutput(ROLL_S_OUT)
            btnSawOutClamp.BackColor = Color.Green
        Else
            TurnOffOutput(ROLL_S_OUT)
            btnSawOutClamp.BackColor = Color.DimGray

        End If
    End Sub

    ''' <summary>
    ''' Step one of the scale sequence: moves to the first point, then enables the second.
    ''' </summary>
    Private Sub btnMoveTo1_Click(sender As Object, e As EventArgs) Handles btnMoveTo1.Click
        On Error GoTo ErrorMessage

        Me.Enabled = False
        frmMain.Cursor = Cursors.WaitCursor
        SMMove(Val(txtMoveTo1.Text), mPusher, False, False, 0, False)

        If Stop_Button(0) = True Or SystemHalt Then
            Call ResetControls()
            Me.Enabled = True
            frmMain.Cursor = Cursors.Default
            Exit Sub
        End If
        btnMoveTo.Enabled = True
        btnMoveTo1.Enabled = False
        txtMoveTo2.Enabled = True
        btnMoveTo.Enabled = True

        Me.Enabled = True
        frmMain.Cursor = Cursors.Default
        Exit Sub

ErrorMessage:
        SafelyDisplayError(Err.Description, "")
        frmMain.Cursor = Cursors.Default
        Me.Enabled = True
        Exit Sub
    End Sub

    ''' <summary>
    ''' Moves one unit beyond the second point and back, so the final approach always comes from
    ''' beyond it.
    ''' </summary>
    Private Sub btnMoveTo_Click(sender As Object, e As EventArgs) Handles btnMoveTo.Click
        On Error GoTo ErrorMessage

        Me.Enabled = False
        frmMain.Cursor = Cursors.WaitCursor
        SMMove(Val(txtMoveTo2.Text) + 1, mPusher, False, False, 0, False)

        If Stop_Button(0) = True Or SystemHalt Then
            Call ResetControls()
            Me.Enabled = True
            frmMain.Cursor = Cursors.Default
            Exit Sub
        End If

        SMMove(Val(txtMoveTo2.Text), mPusher, False, False, 0, False)

        If Stop_Button(0) = True Or SystemHalt Then
            Call ResetControls()
            Me.Enabled = True
            frmMain.Cursor = Cursors.Default
            Exit Sub
        End If

        btnMoveTo.Enabled = False
        btnMoveTo1.Enabled = False
        txtMeasuredMove.Enabled = True

        Me.Enabled = True
        frmMain.Cursor = Cursors.Default
        Exit Sub

ErrorMessage:
        SafelyDisplayError(Err.Description, "")
        frmMain.Cursor = Cursors.Default
        Me.Enabled = True
        Exit Sub
    End Sub

    ''' <summary>
    ''' Scales the calibration by measured over commanded travel. With calibration 5000, points 10
    ''' and 60 and 50.2 measured, the new value is 5000 × 50.2 / 50 = 5020.
    ''' </summary>
    Private Sub btnAdjustCalibration_Click(sender As Object, e As EventArgs) Handles btnAdjustCalibration.Click
        On Error GoTo ErrorMessage
        Me.Enabled = False
        frmMain.Cursor = Cursors.WaitCursor
        Dim CorrectedCalibration As Single
        Dim CurrentCalibration As Single

        CurrentCalibration = YasCalibration(mPusher)
        CorrectedCalibration = YasCalibration(mPusher) * Val(txtMeasuredMove.Text) / (Val(txtMoveTo2.Text) - Val(txtMoveTo1.Text))

        OPTMSG("OLD CALIBRATION VALUE: " & CurrentCalibration & " NEW CALIBRATION VALUE: " & CorrectedCalibration, False)

        YasCalibration(mPusher) = CorrectedCalibration

        ' Saves the new value to file before it is written to the servo drive.
        Update_defaults() 'PUPDATE pusher CONTROL VARIABLES TO FILE

        btnAdjustCalibration.Enabled = False
        btnMoveTo1.Enabled = True
        btnMoveTo.Enabled = False
        txtMeasuredMove.Enabled = False

        Dim GoodRead As Boolean

        ' Servo off first, because the drive scale is written only while it is off.
        GoodRead = YasServoON(mPusher, False)  'MUST TURN SERVO OFF TO UPDATE CALIBRATION

        ' The Sigma7 path with encoder numerator 2 also sets the direction bit from the feed
        ' direction. It leaves the servo off until a power cycle. The other path writes a
        ' different numerator and turns the servo back on.
        If EncoderNumerator = 2 And bIsSigma7 Then

            GoodRead = YasWriteScaleNumerator(mPusher, 100000)

            GoodRead = YasWriteScaleDenominator(mPusher, YasCalibration(mPusher))

            If FEED_LEFT_TO_RIGHT Then
                GoodRead = YasControlSigma7.xWriteMotionSetDirectionBit(mPusher, True)     'Forward / Backward
            Else
                GoodRead = YasControlSigma7.xWriteMotionSetDirectionBit(mPusher, False)     'Forward / Backward
            End If

            OPTMSG("MACHINE MUST BE POWER CYCLED FOR THE NEW CALIBRATION VALUE TO TAKE EFFECT.", False)

        Else

            GoodRead = YasWriteScaleNumerator(mPusher, 100002)

            GoodRead = YasWriteScaleDenominator(mPusher, YasCalibration(mPusher))

            GoodRead = YasServoON(mPusher, True) 'Turn servo back on

        End If

        Me.Enabled = True
        frmMain.Cursor = Cursors.Default

        Exit Sub

ErrorMessage:
        SafelyDisplayError(Err.Description, "")
        frmMain.Cursor = Cursors.Default
        Me.Enabled = True
        Exit Sub
    End Sub

    ''' <summary>
    ''' Any edit to the measured move, even clearing it, enables the adjustment.
    ''' </summary>
    Private Sub txtMeasuredMove_TextChanged(sender As Object, e As EventArgs) Handles txtMeasuredMove.TextChanged
        btnAdjustCalibration.Enabled = True
    End Sub
End Class
