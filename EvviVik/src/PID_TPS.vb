' Machine-level routines for a saw and fabrication line: loading stock with the pusher and a
' conveyor autoloader, driving the fab heads through coordinate patterns, measuring stock at the
' infeed eye, homing, notching and blocking operator prompts, plus code that moves machine
' settings between SQL tables, an INI file and module-wide globals. ReadMachineSettings sets
' RhinoVersion from MachineSettings.ini, and every settings query here filters on MachineNumber =
' RhinoVersion, so it has to run before Load_Defaults. Load_Defaults fills the globals (limits,
' velocities, tolerances, offsets, input and output names) that LOAD_MACHINE, PATTERN_FILE_CUT and
' MeasureStock read, and Update_defaults writes the same globals back to the same rows. Most
' routines use On Error GoTo to show the error text and leave, so a failure part way through can
' leave the globals partly updated.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Diagnostics
Imports System.Math
Module PID_TPS

#Region "LOAD MACHINE"

    ''' <summary>
    ''' Backs the pusher to LoadPos, then, when the travel from Backup is long enough, feeds a part
    ''' with the conveyor autoloader and parks the conveyor at its tool index. USING_AUTOLOADER
    ''' tells the caller whether the autoload finished: it is cleared at the start and on every
    ''' abandoned step, and set True again only after the conveyor move. A SystemHalt seen at any
    ''' checkpoint is cleared and the whole sequence restarts from Again; the stop button, FabCancel
    ''' or RETRY_AUTOLOADER_SECTION end it early. The Index argument is not read.
    ''' </summary>
    Public Sub LOAD_MACHINE(ByRef LoadPos As Single, ByRef Index As Short, Optional ByRef USING_AUTOLOADER As Boolean = False)
        Const MASTER = 0
        Dim Yaskawa_Stat As Boolean
        Dim dv_customercut As DataView
        Dim MINIMUM_AUTOLOADER_LENGTH As Single

        ' Demo mode reports a finished autoload without touching any hardware.
        If Demo Then
            USING_AUTOLOADER = True
            Exit Sub
        End If

        Dim ALOffset As Single = 0

        On Error GoTo Catch_Error

        ' Cleared before anything moves, so each early Exit Sub below reports that no autoload
        ' took place unless a later step has set the flag again.
        USING_AUTOLOADER = False
        ' Clamps are released before the pusher moves so the material is free to be pushed back.
        AllClampsOff()
        MASTER_POSITION(MASTER) = LoadPos

        If MDR(MASTER) Then
            Stop_Button(MASTER) = False
        End If

        ' Keeps the target inside the pusher's travel: with Backup 10 a LoadPos of 4 becomes 10,
        ' and with MaxDim(mPusher) 300 a LoadPos of 320 becomes 299.5, half a unit inside the
        ' limit rather than on it.
        If MASTER_POSITION(MASTER) < Backup Then MASTER_POSITION(MASTER) = Backup
        If MASTER_POSITION(MASTER) > MaxDim(mPusher) Then
            MASTER_POSITION(MASTER) = MaxDim(mPusher) - 0.5
        End If
' Re-entry point for every SystemHalt restart and for the light-curtain retry; the pusher move
' below is repeated each time.
Again:
        ' A configured backup velocity above 1 is used as is; otherwise the move runs at 1.75
        ' times the pusher's normal velocity, e.g. Vel 20 gives 35.
        If dBackupVelocity > 1 Then
            YASKAWA.Y_UnattendedMove(mPusher, MASTER_POSITION(MASTER), dBackupVelocity)
        Else
            YASKAWA.Y_UnattendedMove(mPusher, MASTER_POSITION(MASTER), (Vel(mPusher) * 1.75))
        End If
        If FabCancel Then
            Exit Sub
        End If
        If Stop_Button(MASTER) Then Exit Sub

        ' The halt flag is consumed before jumping back, so one halt causes one retry instead of
        ' an endless loop.
        If SystemHalt Then
            SystemHalt = False
            GoTo Again
        End If


        'Purpose: Determine if backup is enough to load from autoloader
        '         This is based on autoloader offset and the minimum length
        'of material chuck can hold.

        If LoadPos - Backup < MinAutoloadLength Then GoTo guill_check
        ' Reached only when LoadPos - Backup is at least MinAutoloadLength, e.g. LoadPos 100,
        ' Backup 10, minimum 72 gives 90 and autoloads, while LoadPos 60 gives 50 and jumps to
        ' guill_check with USING_AUTOLOADER still False. The test uses the raw LoadPos, not the
        ' clamped position. The retry flag is cleared here and checked after each stage below, so
        ' a True value set while the conveyor runs abandons the autoload.
        RETRY_AUTOLOADER_SECTION = False

        frmOptimize.StatusBar1.Text = "LOADING PART FROM AUTOLOADER"
        'warning this program call may need to be called based on the 1st instance of gf700
        ConveyorProgramEND(mConveyor)
        ' The conveyor motor is switched on before either branch, because both rely on the
        ' conveyor running.
        ConveyorOn()
        Dim Conveyor_Pos As Single
        ' With the conveyor switch already made, the conveyor is only halted and the autoload
        ' counted as used; otherwise the conveyor program is started to bring a part to the
        ' switch.
        If ConveyorSwitch(mConveyor) Then
            SMHalt(mConveyor, False)
            USING_AUTOLOADER = True
            If SMStop(MASTER, False) Then
                USING_AUTOLOADER = False
                Exit Sub
            End If
            If RETRY_AUTOLOADER_SECTION Then
                USING_AUTOLOADER = False
                Exit Sub
            End If
        Else
            ' Resetting LastALOffset makes the next per-part offset below the part's full ALOffset
            ' rather than a difference from an earlier part.
            LastALOffset = 0
            ConveyorProgramRUN(mConveyor, 120, True)
            Wait(0.125)
            If RETRY_AUTOLOADER_SECTION Then
                USING_AUTOLOADER = False
                Exit Sub
            End If
        End If

        ' Polls conveyor motion with no delay between reads; a stop request halts the conveyor and
        ' abandons the autoload.
        Do While is_moving(mConveyor)
            If SMStop(MASTER, False) Then
                SMHalt(mConveyor, False)
                USING_AUTOLOADER = False
                Exit Sub
            End If

        Loop
        ' A half-second settle after motion ends, then the stop request is checked once more
        ' before the switch is trusted.
        Wait(0.5)
        If SMStop(MASTER, False) Then
            SMHalt(mConveyor, False)
            USING_AUTOLOADER = False
            Exit Sub
        End If

        If (Stop_Button(MASTER) Or FabCancel) Then Exit Sub

        If SystemHalt Then
            SystemHalt = False
            GoTo Again
        End If

        ' The conveyor is halted before the switch is examined, so both outcomes below start with
        ' the conveyor stopped.
        SMHalt(mConveyor, False)
        ' When the conveyor stops without making the switch, BRIVATIA machines wait for the
        ' conveyor curtain to clear and restart from Again. Other makers give up the autoload and
        ' stop the oil pulse pump.
        If Not ConveyorSwitch(mConveyor) Then
            If Mfg.ToUpper.Contains("BRIVATIA") Then
                Read_Inputs()
                ' The prompt form is created on every pass but only shown when the curtain input
                ' is on.
                Dim optMsg As New frmOPTMSG
                If Input_Array(CONVEYOR_CURTAIN) Then
                    optMsg.lblMessageLabel.Text = "CLEAR CONVEYOR LIGHT CURTAIN"
                    optMsg.lblMessageLabel.BackColor = Color.Blue
                    optMsg.lblMessageLabel.ForeColor = Color.White
                    optMsg.Show()
                End If
                ' Spins reading inputs until the curtain input clears; if the prompt has no window
                ' handle, an open form with the same name is given the text and brought to the
                ' front. There is no delay between reads.
                While Input_Array(CONVEYOR_CURTAIN)
                    Dim WindowIDX As Short
                    If Not optMsg.IsHandleCreated Then
                        Dim f As FormCollection = Application.OpenForms
                        For WindowIDX = 0 To f.Count - 1
                            If f.Item(WindowIDX).Name = optMsg.Name Then
                                'statement to modify frmoptmsg
                                optMsg.lblMessageLabel.Text = "CLEAR CONVEYOR LIGHT CURTAIN"
                                f.Item(WindowIDX).Activate()
                            End If
                        Next
                    End If
                    Read_Inputs()
                End While
                ' The prompt is closed only when it was actually shown, then the pusher move and
                ' the whole autoload are repeated from Again.
                If Not optMsg Is Nothing And optMsg.IsHandleCreated Then optMsg.Close()
                GoTo Again
            Else
                USING_AUTOLOADER = False
                ' A value of -1 with False stops the conveyor program, which also stops the oil
                ' pulse pump per the trailing note; USING_AUTOLOADER stays False.
                ConveyorProgramRUN(mConveyor, -1, False) 'Turn off the oil pulse pump
                Exit Sub
            End If
        Else
            If RETRY_AUTOLOADER_SECTION Then
                USING_AUTOLOADER = False
                Exit Sub
            End If
        End If

        ' A short pause after the switch is made, then the retry flag gets one more check before
        ' the pusher is touched.
        Wait(0.25)


        If RETRY_AUTOLOADER_SECTION Then
            USING_AUTOLOADER = False
            Exit Sub
        End If

        'If the autoloader positions the pusher 'behind' the saw just jog
        'back so the part can be clamped.
        BackUpMove = 0
        ' Pusher position below the requested load position means the part was pushed behind the
        ' saw, so CheckPusherPosition jogs it back before clamping.
        If SMPosition(mPusher, False) < MASTER_POSITION(MASTER) Then
            CheckPusherPosition()
        End If

        'save this for later user in "CLAMP"
        If Mfg.ToUpper.Contains("BRIVATIA") Then
            ' Per-part conveyor offset: ALOffset is the part's stored offset minus the offset
            ' already applied, e.g. a first part at 2.5 moves 2.5 past the tool index, and a
            ' following part at 3.0 moves only 0.5 more. A part name with no Extrusion row makes
            ' the row index fail, which lands in Catch_Error. An empty part name or any other
            ' maker moves to the plain tool index.
            If FabRun.PartName <> "" Then
                ' Apostrophes in the part name are doubled so the name matches literally inside
                ' the quoted SQL string.
                dv_customercut = GetDataView("SELECT * FROM Extrusion WHERE PART_NAME = '" & FabRun.PartName.Replace("'", "''") & "'", DataDB, "", True)
                ALOffset = Val(NullCheckNum(dv_customercut(0)("ALOffset"), 0)) - LastALOffset
                LastALOffset = Val(NullCheckNum(dv_customercut(0)("ALOffset"), 0))
                SMMove(ToolIndex(mConveyor) + ALOffset, mConveyor, True, False, 3, False)
            Else
                SMMove(ToolIndex(mConveyor), mConveyor, True, False, 3, False)
            End If
        Else
            SMMove(ToolIndex(mConveyor), mConveyor, True, False, 3, False)
        End If


        ' Set only after the conveyor has reached its parked position, so the caller sees True
        ' only for a completed feed.
        USING_AUTOLOADER = True

        If (Stop_Button(MASTER) Or FabCancel) Then Exit Sub

        If SystemHalt Then
            SystemHalt = False
            GoTo Again
        End If

        ' Pump and motor are stopped, then a one-second pause lets the part settle before the
        ' pusher position is checked against the load position.
        ConveyorProgramRUN(mConveyor, -1, False) 'Turn off the oil pulse pump
        ConveyorOFF()  'Turn off the conveyor motor

        Wait(1)
        CheckPusherPosition()
' Short-load path: when the travel is below MinAutoloadLength nothing else happens and
' USING_AUTOLOADER stays False.
guill_check:
        Exit Sub

' Any runtime error shows its description and leaves; USING_AUTOLOADER keeps whatever value it
' held at that point.
Catch_Error:
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume

    End Sub

#End Region

    ''' <summary>
    ''' Win32 INI reader: copies the key's value, or lpDefault when the key is missing, into the
    ''' buffer up to nSize characters and returns how many characters it copied.
    ''' </summary>
    Private Declare Auto Function GetPrivateProfileString Lib "kernel32" (ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As System.Text.StringBuilder, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    ''' <summary>
    ''' Win32 INI writer, public so other code can write keys back to MachineSettings.ini.
    ''' </summary>
    Declare Auto Function WritePrivateProfileString Lib "kernel32" (ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer

#Region "LOAD DEFAULTS"

    ''' <summary>The saw motor's frequency for RPM on this machine's version.</summary>
    Public Function SawHertz(ByVal RPM As Single) As Double
        ' Versions listed in the first case run the saw at RPM / 60, e.g. 3600 RPM gives 60; every
        ' other version scales that by 117 / 395, so 3600 RPM gives about 17.77.
        Select Case RhinoVersion
            Case RV.v100, RV.v130, RV.v140, RV.vRhinoPusher_1, RV.vRhinoStop_1
                Return RPM / 60
            Case Else
                Return RPM / 60 * (117 / 395)
        End Select
    End Function

    ''' <summary>
    ''' Loads this machine's settings into the module globals: the SystemSettings row (after adding
    ''' any columns that are missing), MotorSettings into the per-motor arrays, Inputs and Outputs
    ''' into the name and direction arrays, then adjusts the miter axis direction and limits. It
    ''' runs before any motion routine reads those globals, and Update_defaults writes the same
    ''' values back.
    ''' </summary>
    Public Sub Load_Defaults()
        Dim dv_systemsettings As DataView
        Dim sqlnAlterCommand1 As SqlCommand
        Dim strAlter As String
        Dim iAlterRes As Integer
        Dim dv_customercut As DataView
        Dim iCount As Integer
        Dim MOTOR_NUMBER As Integer
        Dim dv_inputs As DataView
        Dim dv_outputs As DataView
        Dim sqlCmd As SqlCommand
        Dim sqlString As String

        On Error GoTo Catch_Error

        sqlCmd = DataDB.CreateCommand()
        sqlCmd.CommandText = "SELECT * from SystemSettings WHERE MachineNumber = " & RhinoVersion
        dv_systemsettings = GetDataView("SELECT * from SystemSettings WHERE MachineNumber = " & RhinoVersion, DataDB, "", True)

        ' Column upgrades run only when this machine has a settings row; with no row the read loop
        ' below does nothing and every global keeps its prior value.
        If dv_systemsettings.Count > 0 Then
            ' Each missing column follows one pattern: drop the view, ALTER TABLE to add the
            ' column, UPDATE every row of the table (all machines) to a default, then reload the
            ' view so the next checks and the read loop see the new column.
            If Not dv_systemsettings.Table.Columns.Contains("fishmouth") Then
                dv_systemsettings.Dispose()
                dv_systemsettings = Nothing
                strAlter = "ALTER TABLE [SystemSettings] ADD fishmouth bit"
                sqlnAlterCommand1 = New SqlCommand(strAlter, DataDB)
                sqlnAlterCommand1.CommandType = CommandType.Text
                iAlterRes = sqlnAlterCommand1.ExecuteNonQuery()
                sqlnAlterCommand1.Dispose()
                sqlnAlterCommand1 = Nothing
                ExecuteSQL("UPDATE SystemSettings SET fishmouth = 1", DataDB)
                dv_systemsettings = GetDataView("SELECT * from SystemSettings WHERE MachineNumber = " & RhinoVersion, DataDB, "", True)
            End If
            If Not dv_systemsettings.Table.Columns.Contains("FrontYOffset") Then
                dv_systemsettings.Dispose()
                dv_systemsettings = Nothing
                strAlter = "ALTER TABLE [SystemSettings] ADD FrontYOffset REAL"
                sqlnAlterCommand1 = New SqlCommand(strAlter, DataDB)
                sqlnAlterCommand1.CommandType = CommandType.Text
                iAlterRes = sqlnAlterCommand1.ExecuteNonQuery()
                sqlnAlterCommand1.Dispose()
                sqlnAlterCommand1 = Nothing
                ExecuteSQL("UPDATE SystemSettings SET FrontYOffset = 0", DataDB)
                dv_systemsettings = GetDataView("SELECT * from SystemSettings WHERE MachineNumber = " & RhinoVersion, DataDB, "", True)
            End If
            If Not dv_systemsettings.Table.Columns.Contains("SawExtend") Then
                dv_systemsettings.Dispose()
                dv_systemsettings = Nothing
                strAlter = "ALTER TABLE [SystemSettings] ADD SawExtend REAL"
                sqlnAlterCommand1 = New SqlCommand(strAlter, DataDB)
                sqlnAlterCommand1.CommandType = CommandType.Text
                iAlterRes = sqlnAlterCommand1.ExecuteNonQuery()
                sqlnAlterCommand1.Dispose()
                sqlnAlterCommand1 = Nothing
                ExecuteSQL("UPDATE SystemSettings SET SawExtend = 0", DataDB)
                dv_systemsettings = GetDataView("SELECT * from SystemSettings WHERE MachineNumber = " & RhinoVersion, DataDB, "", True)
            End If
            If Not dv_systemsettings.Table.Columns.Contains("TimeLogLocation") Then
                dv_systemsettings.Dispose()
                dv_systemsettings = Nothing
                strAlter = "ALTER TABLE [SystemSettings] ADD TimeLogLocation nvarchar(250)"
                sqlnAlterCommand1 = New SqlCommand(strAlter, DataDB)
                sqlnAlterCommand1.CommandType = CommandType.Text
                iAlterRes = sqlnAlterCommand1.ExecuteNonQuery()
                sqlnAlterCommand1.Dispose()
                sqlnAlterCommand1 = Nothing
                ' The time log location defaults to the application folder; quotes in the path are
                ' doubled so it fits inside the SQL literal.
                ExecuteSQL("UPDATE SystemSettings SET TimeLogLocation = '" & GetAppPath().Replace("'", "''") & "'", DataDB)
                dv_systemsettings = GetDataView("SELECT * from SystemSettings WHERE MachineNumber = " & RhinoVersion, DataDB, "", True)
            End If
            If Not dv_systemsettings.Table.Columns.Contains("TimeLog") Then
                dv_systemsettings.Dispose()
                dv_systemsettings = Nothing
                strAlter = "ALTER TABLE [SystemSettings] ADD TimeLog BIT"
                sqlnAlterCommand1 = New SqlCommand(strAlter, DataDB)
                sqlnAlterCommand1.CommandType = CommandType.Text
                iAlterRes = sqlnAlterCommand1.ExecuteNonQuery()
                sqlnAlterCommand1.Dispose()
                sqlnAlterCommand1 = Nothing
                ExecuteSQL("UPDATE SystemSettings SET TimeLog = 0", DataDB)
                dv_systemsettings = GetDataView("SELECT * from SystemSettings WHERE MachineNumber = " & RhinoVersion, DataDB, "", True)
            End If
            If Not dv_systemsettings.Table.Columns.Contains("ForceLogin") Then
                dv_systemsettings.Dispose()
                dv_systemsettings = Nothing
                strAlter = "ALTER TABLE [SystemSettings] ADD ForceLogin BIT"
                sqlnAlterCommand1 = New SqlCommand(strAlter, DataDB)
                sqlnAlterCommand1.CommandType = CommandType.Text
                iAlterRes = sqlnAlterCommand1.ExecuteNonQuery()
                sqlnAlterCommand1.Dispose()
                sqlnAlterCommand1 = Nothing
                ExecuteSQL("UPDATE SystemSettings SET ForceLogin = 0", DataDB)
                dv_systemsettings = GetDataView("SELECT * from SystemSettings WHERE MachineNumber = " & RhinoVersion, DataDB, "", True)
            End If
            If Not dv_systemsettings.Table.Columns.Contains("PrintBarcode") Then
                dv_systemsettings.Dispose()
                dv_systemsettings = Nothing
                strAlter = "ALTER TABLE [SystemSettings] ADD PrintBarcode BIT"
                sqlnAlterCommand1 = New SqlCommand(strAlter, DataDB)
                sqlnAlterCommand1.CommandType = CommandType.Text
                iAlterRes = sqlnAlterCommand1.ExecuteNonQuery()
                sqlnAlterCommand1.Dispose()
                sqlnAlterCommand1 = Nothing
                ExecuteSQL("UPDATE SystemSettings SET PrintBarcode = 1", DataDB)
                dv_systemsettings = GetDataView("SELECT * from SystemSettings WHERE MachineNumber = " & RhinoVersion, DataDB, "", True)
            End If
            If Not dv_systemsettings.Table.Columns.Contains("MotionLog") Then
                dv_systemsettings.Dispose()
                dv_systemsettings = Nothing
                strAlter = "ALTER TABLE [SystemSettings] ADD MotionLog BIT"
                sqlnAlterCommand1 = New SqlCommand(strAlter, DataDB)
                sqlnAlterCommand1.CommandType = CommandType.Text
                iAlterRes = sqlnAlterCommand1.ExecuteNonQuery()
                sqlnAlterCommand1.Dispose()
                sqlnAlterCommand1 = Nothing
                ExecuteSQL("UPDATE SystemSettings SET MotionLog = 0", DataDB)
                dv_systemsettings = GetDataView("SELECT * from SystemSettings WHERE MachineNumber = " & RhinoVersion, DataDB, "", True)
            End If
            If Not dv_systemsettings.Table.Columns.Contains("MinAutoLoad") Then
                dv_systemsettings.Dispose()
                dv_systemsettings = Nothing
                strAlter = "ALTER TABLE [SystemSettings] ADD MinAutoLoad REAL"
                sqlnAlterCommand1 = New SqlCommand(strAlter, DataDB)
                sqlnAlterCommand1.CommandType = CommandType.Text
                iAlterRes = sqlnAlterCommand1.ExecuteNonQuery()
                sqlnAlterCommand1.Dispose()
                sqlnAlterCommand1 = Nothing
                ' Defaulting MinAutoLoad to 72 means LOAD_MACHINE only autoloads when the pusher
                ' backs up at least 72 units past Backup.
                ExecuteSQL("UPDATE SystemSettings SET MinAutoLoad = 72", DataDB)
                dv_systemsettings = GetDataView("SELECT * from SystemSettings WHERE MachineNumber = " & RhinoVersion, DataDB, "", True)
            End If
            If Not dv_systemsettings.Table.Columns.Contains("FirstPassDeduction") Then
                dv_systemsettings.Dispose()
                dv_systemsettings = Nothing
                strAlter = "ALTER TABLE [SystemSettings] ADD FirstPassDeduction REAL"
                sqlnAlterCommand1 = New SqlCommand(strAlter, DataDB)
                sqlnAlterCommand1.CommandType = CommandType.Text
                iAlterRes = sqlnAlterCommand1.ExecuteNonQuery()
                sqlnAlterCommand1.Dispose()
                sqlnAlterCommand1 = Nothing
                ExecuteSQL("UPDATE SystemSettings SET FirstPassDeduction = .01", DataDB)
                dv_systemsettings = GetDataView("SELECT * from SystemSettings WHERE MachineNumber = " & RhinoVersion, DataDB, "", True)
            End If
        End If

        ' Reads the first row only: with several rows the Exit For at the end of the first pass
        ' stops the loop, and with one row it ends naturally.
        For iCount = 0 To dv_systemsettings.Count - 1
            Mfg = NullCheckStr(dv_systemsettings.Item(iCount)("Mfg_Name"))
            Main_Passkey = NullCheckShort(dv_systemsettings.Item(iCount)("Main_Passkey"))
            NetAddress = NullCheckStr(dv_systemsettings.Item(iCount)("NetAddress"))
            FabLogLocation = NullCheckStr(dv_systemsettings.Item(iCount)("TimeLogLocation"))
            ' An empty log location falls back to the application folder, matching the default
            ' written when the column was added.
            If FabLogLocation = "" Then
                FabLogLocation = GetAppPath()
            End If
            Metric = NullCheckBool(dv_systemsettings.Item(iCount)("Metric"))
            CONVEYOR_ENABLED = NullCheckBool(dv_systemsettings.Item(iCount)("Conveyor_Enabled"))
            Oiler = NullCheckBool(dv_systemsettings.Item(iCount)("PulseOil"))
            bOptimize = NullCheckBool(dv_systemsettings.Item(iCount)("Optimize"))
            Inventory_Control = NullCheckBool(dv_systemsettings.Item(iCount)("Inventory_Control"))
            Drop_Tracking = NullCheckBool(dv_systemsettings.Item(iCount)("Drop_Tracking"))
            Drops_First = NullCheckBool(dv_systemsettings.Item(iCount)("Drops_First"))
            bolEnable_Reporting = NullCheckBool(dv_systemsettings.Item(iCount)("Enable_Reporting"))
            Print_Tags = NullCheckBool(dv_systemsettings.Item(iCount)("Print_Tags"))
            bDepleteDrops_Cannibalize = NullCheckBool(dv_systemsettings.Item(iCount)("Canibalize"))
            Cannibal_Max_Len = NullCheckSingle(dv_systemsettings.Item(iCount)("Canibal_Max_Len"))
            ' A stored zero is treated as unset: the maximum length becomes 100 and the minimum
            ' yield 0.9 (90%).
            If Cannibal_Max_Len = 0 Then
                'Int 0
                Cannibal_Max_Len = 100
            End If
            Cannibal_Min_Yield = NullCheckSingle(dv_systemsettings.Item(iCount)("Canibal_Min_Yield"))
            If Cannibal_Min_Yield = 0 Then
                'Set default value of 90% if 0
                Cannibal_Min_Yield = 0.9
            End If
            Backup = NullCheckSingle(dv_systemsettings.Item(iCount)("BackupDim"))
            Tolerance = NullCheckSingle(dv_systemsettings.Item(iCount)("Tolerance"))
            ' Tolerance has a floor of 0.005, so a stored 0.001 or 0 is read as 0.005.
            If Tolerance < 0.005 Then Tolerance = 0.005
            Jigtool = NullCheckSingle(dv_systemsettings.Item(iCount)("Jigtool"))
            Saw_Kerf = NullCheckSingle(dv_systemsettings.Item(iCount)("Saw_Kerf"))
            SawDia = NullCheckSingle(dv_systemsettings.Item(iCount)("SawDia"))
            SawRPM = NullCheckSingle(dv_systemsettings.Item(iCount)("SawRPM"))
            ' The saw motor's speed check and jog take Saw_Hertz, which System Settings also sets
            ' as it saves.
            Saw_Hertz = SawHertz(SawRPM)
            STrim = NullCheckSingle(dv_systemsettings.Item(iCount)("TotalTrim"))
            LeadTrim = NullCheckSingle(dv_systemsettings.Item(iCount)("LeadTrim"))
            TrailTrim = NullCheckSingle(dv_systemsettings.Item(iCount)("TrailTrim"))
            PlungerOffset = NullCheckSingle(dv_systemsettings.Item(iCount)("PlungerOffset"))
            PreDrillOffset = NullCheckSingle(dv_systemsettings.Item(iCount)("PreDrillOffset"))
            ' Values below 0.001, including zero and negatives, are replaced with 0.5 for both the
            ' pre-drill and pre-saw offsets.
            If PreDrillOffset < 0.001 Then PreDrillOffset = 0.5
            PreSawOffset = NullCheckSingle(dv_systemsettings.Item(iCount)("PreSawOffset"))
            If PreSawOffset < 0.001 Then PreSawOffset = 0.5
            SAW_TO_DRILL_OFFSET = NullCheckSingle(dv_systemsettings.Item(iCount)("Saw_to_Drill"))
            PhotoEYE_to_SAW = NullCheckSingle(dv_systemsettings.Item(iCount)("Saw_to_Eye"))
            SAFE_ZONE = NullCheckSingle(dv_systemsettings.Item(iCount)("SAFE_ZONE"))
            DRILL_SAFE_ZONE1 = NullCheckSingle(dv_systemsettings.Item(iCount)("Drill_Safe_Zone"))
            DRILL_SAFE_ZONE2 = NullCheckSingle(dv_systemsettings.Item(iCount)("Mid_Roller_Zone"))
            bMeasureStock = NullCheckBool(dv_systemsettings.Item(iCount)("MeasureStock"))
            bMotionLog = NullCheckBool(dv_systemsettings.Item(iCount)("MotionLog"))
            bTimeLog = NullCheckBool(dv_systemsettings.Item(iCount)("TimeLog"))
            bRemoveEachPart = NullCheckBool(dv_systemsettings.Item(iCount)("RemoveEachPart"))
            ' The fence offset is only read for the listed versions; every other machine runs with
            ' 0.
            Select Case RhinoVersion
                Case RV.v100, RV.v100_Sigma5, RV.v300, RV.v350, RV.v600V1, RV.v600V2
                    FenceOffset = NullCheckSingle(dv_systemsettings.Item(iCount)("FenceOffset"))
                Case Else
                    FenceOffset = 0.0
            End Select
            Saw_to_EyeOUT = NullCheckSingle(dv_systemsettings.Item(iCount)("Saw_to_Eye_Out"))
            FrontYOffset = NullCheckStr(dv_systemsettings.Item(iCount)("FrontYOffset"))
            SawExtend = NullCheckStr(dv_systemsettings.Item(iCount)("SawExtend"))
            MinAutoloadLength = NullCheckNum(dv_systemsettings.Item(iCount)("MinAutoload"), 0)
            OutfeedTableLength = NullCheckNum(dv_systemsettings.Item(iCount)("OutfeedTableLength"), 0)
            FirstPassDeduction = NullCheckNum(dv_systemsettings.Item(iCount)("FirstPassDeduction"), 0)
            bPrintBarcode = NullCheckBool(dv_systemsettings.Item(iCount)("PrintBarcode"))
            DoubleLabels = NullCheckBool(dv_systemsettings.Item(iCount)("DoubleLabels"))
            MeasureVelocity = NullCheckNum(dv_systemsettings.Item(iCount)("MeasureVelocity"), 0)
            bPrintMiterLabel = NullCheckBool(dv_systemsettings.Item(iCount)("PrintMiterLabel"))
            bTurnOffDrillsWhenCutting = NullCheckBool(dv_systemsettings.Item(iCount)("TurnOffDrillsWhenCutting"))
            SawToHFabIn = NullCheckNum(dv_systemsettings.Item(iCount)("SawToHFabIn"), 0)
            SawToVFabIn = NullCheckNum(dv_systemsettings.Item(iCount)("SawToVFabIn"), 0)
            SawToVFabOut = NullCheckNum(dv_systemsettings.Item(iCount)("SawToVFabOut"), 0)
            SawToHFabOut = NullCheckNum(dv_systemsettings.Item(iCount)("SawToHFabOut"), 0)
            SawToHSawIn = NullCheckNum(dv_systemsettings.Item(iCount)("SawToHSawIn"), 0)
            SawToBlackSawIn = NullCheckNum(dv_systemsettings.Item(iCount)("SawToBlackSawIn"), 0)
            SawToVSawIn = NullCheckNum(dv_systemsettings.Item(iCount)("SawToVSawIn"), 0)
            SawToVSawOut = NullCheckNum(dv_systemsettings.Item(iCount)("SawToVSawOut"), 0)
            SawToBlackSawOut = NullCheckNum(dv_systemsettings.Item(iCount)("SawToBlackSawOut"), 0)
            SawToHSawIn = NullCheckNum(dv_systemsettings.Item(iCount)("SawToHSawIn"), 0)
            SawToHSawOut = NullCheckNum(dv_systemsettings.Item(iCount)("SawToHSawOut"), 0)
            SawHClampAngle = NullCheckNum(dv_systemsettings.Item(iCount)("SawHClampAngle"), 0)
            SawToTensionRollerIn = NullCheckNum(dv_systemsettings.Item(iCount)("SawToTensionRollerIn"), 0)
            SawToTensionRollerOut = NullCheckNum(dv_systemsettings.Item(iCount)("SawToTensionRollerOut"), 0)
            ' A clamp distance stored as zero is treated as never set, and ClampPositions is
            ' called; which distances are required depends on the machine version.
            If RhinoVersion = RV.v100 Or RhinoVersion = RV.v100_Sigma5 Then 'if Rio, check tension roller
                If SawToTensionRollerIn = 0 Or SawToHSawIn = 0 Or SawToHSawOut = 0 Then
                    ClampPositions()
                End If
            ElseIf RhinoVersion = RV.v600_3 Then 'if RAM, check rams and knives
                If SawToHFabIn = 0 Or SawToHSawIn = 0 Then
                    ClampPositions()
                End If
            Else
                If (SawToHFabIn = 0 Or SawToVFabIn = 0 Or SawToVFabOut = 0 Or SawToHFabOut = 0 Or SawToHSawIn = 0 Or SawToVSawIn = 0 Or SawToVSawOut = 0 Or SawToHSawOut = 0) Then
                    ClampPositions()
                End If
            End If
            bMultiThreading = NullCheckBool(dv_systemsettings.Item(iCount)("MultiThreading"))
            RSMultiDBLocation = NullCheckStr(dv_systemsettings.Item(iCount)("FabRulesDBLocation"))
            bPrintInformationLabels = NullCheckBool(dv_systemsettings.Item(iCount)("PrintInformationLabels"))
            bTrimFlag = NullCheckBool(dv_systemsettings.Item(iCount)("TrimFlag"))
            bQCEnabled = NullCheckBool(dv_systemsettings.Item(iCount)("QCEnabled"))
            QCType = NullCheckStr(dv_systemsettings.Item(iCount)("QCType"))
            QCAmount = NullCheckNum(dv_systemsettings.Item(iCount)("QCAmount"), 0)
            AutoExport = NullCheckStr(dv_systemsettings.Item(iCount)("AutoExport"))
            AutoExportTime = NullCheckStr(dv_systemsettings.Item(iCount)("AutoExportTime"))
            LastAutoExport = NullCheckStr(dv_systemsettings.Item(iCount)("LastAutoExport"))
            bForceLogin = NullCheckBool(dv_systemsettings.Item(iCount)("ForceLogin"))
            bBackcut = NullCheckBool(dv_systemsettings.Item(iCount)("BackCut"))
            bUnlimitedStock = NullCheckBool(dv_systemsettings.Item(iCount)("UnlimitedStock"))
            dDustFabTime = NullCheckNum(dv_systemsettings.Item(iCount)("DustFabTime"), 0)
            dDustSawTime = NullCheckNum(dv_systemsettings.Item(iCount)("DustSawTime"), 0)
            bPrintFabOnlyLabels = NullCheckBool(dv_systemsettings.Item(iCount)("PrintFabOnlyLabels"))
            dBackupVelocity = NullCheckNum(dv_systemsettings.Item(iCount)("BackupVelocity"), 0)
            dDefaultStockLength = NullCheckNum(dv_systemsettings.Item(iCount)("DefaultStockLength"), 0)
            bUseCustomMerge = NullCheckBool(dv_systemsettings.Item(iCount)("UseCustomMerge"))
            bShowCompletedOrders = NullCheckBool(dv_systemsettings.Item(iCount)("ShowCompletedOrders"))
            sPrideLixServer = NullCheckStr(dv_systemsettings.Item(iCount)("PrideLixServer"))
            bRSNetwork = NullCheckBool(dv_systemsettings.Item(iCount)("IsRSNetwork"))
            bRawDataOnly = NullCheckBool(dv_systemsettings.Item(iCount)("RawDataOnly"))
            bCheckForUpdate = NullCheckBool(dv_systemsettings.Item(iCount)("CheckForUpdate"))
            bAskedEULA = NullCheckBool(dv_systemsettings.Item(iCount)("AskedEULA"))
            bSendData = NullCheckBool(dv_systemsettings.Item(iCount)("SendData"))
            UMID = NullCheckStr(dv_systemsettings.Item(iCount)("UMID"))
            PursuitAccountNumber = NullCheckNum(dv_systemsettings.Item(iCount)("PursuitAccountNumber"), 0)
            BevelRPM = NullCheckNum(dv_systemsettings.Item(iCount)("BevelRPM"), 0)
            dBevelZOffset = NullCheckNum(dv_systemsettings.Item(iCount)("BevelZOffset"), 0)
            BevelKerf = NullCheckNum(dv_systemsettings.Item(iCount)("BevelKerf"), 0)
            BevelDia = NullCheckNum(dv_systemsettings.Item(iCount)("BevelDia"), 0)
            MachineIdentifier = NullCheckStr(dv_systemsettings.Item(iCount)("MachineID"))
            Eye_to_SawOUT = NullCheckNum(dv_systemsettings.Item(iCount)("EyeToSawOut"), 0)
            NotchOffset = NullCheckNum(dv_systemsettings.Item(iCount)("NotchOffset"), 0)
            Notch_to_SawOut = NullCheckNum(dv_systemsettings.Item(iCount)("NotchToSawOut"), 0)
            Saw_Spacing = NullCheckNum(dv_systemsettings.Item(iCount)("SawSpacing"), 0)
            SawInDelay = NullCheckNum(dv_systemsettings.Item(iCount)("SawInDelay"), 0)
            SawOutDelay = NullCheckNum(dv_systemsettings.Item(iCount)("SawOutDelay"), 0)
            NotchDelay = NullCheckNum(dv_systemsettings.Item(iCount)("NotchDelay"), 0)
            Notch_Width = NullCheckNum(dv_systemsettings.Item(iCount)("NotchWidth"), 0)
            Zone1Adjust = NullCheckNum(dv_systemsettings.Item(iCount)("ZONEADJUST1"), 0)
            Zone2Adjust = NullCheckNum(dv_systemsettings.Item(iCount)("ZONEADJUST2"), 0)
            Zone3Adjust = NullCheckNum(dv_systemsettings.Item(iCount)("ZONEADJUST3"), 0)
            Zone4Adjust = NullCheckNum(dv_systemsettings.Item(iCount)("ZONEADJUST4"), 0)
            Zone5Adjust = NullCheckNum(dv_systemsettings.Item(iCount)("ZONEADJUST5"), 0)
            Zone6Adjust = NullCheckNum(dv_systemsettings.Item(iCount)("ZONEADJUST6"), 0)
            ExtEncoder = NullCheckBool(dv_systemsettings.Item(iCount)("extencoder"))
            FishMouth = NullCheckBool(dv_systemsettings.Item(iCount)("fishmouth"))
            If dv_systemsettings.Count > 1 Then Exit For
        Next iCount

        dv_systemsettings.Dispose()
        dv_systemsettings = Nothing

        ' UNITS converts inches to display units: 25.4 for millimetres with one decimal, 1 for
        ' inches with up to three decimals.
        If Metric Then
            UNITS = 25.4
            UoMformat = "###0.0"
            UoMlabel = " mm"
        Else
            UNITS = 1
            UoMformat = "###0.0##"
            UoMlabel = " in."
        End If

        ' Motor rows are read in motor-number order; the number is the index into every per-motor
        ' array.
        dv_systemsettings = GetDataView("SELECT * from MotorSettings WHERE  MachineNumber = " & RhinoVersion & " ORDER BY motor_number ASC", DataDB, "", True)

        For iCount = 0 To dv_systemsettings.Count - 1
            MOTOR_NUMBER = NullCheckLong(dv_systemsettings.Item(iCount)("motor_number"))
            ' Only motor numbers below 30 fill the motion arrays, but AXIS_NAME is written for
            ' every row, including numbers of 30 and above.
            If MOTOR_NUMBER < 30 Then
                MinDim(MOTOR_NUMBER) = NullCheckSingle(dv_systemsettings.Item(iCount)("min_dim"))
                MaxDim(MOTOR_NUMBER) = NullCheckSingle(dv_systemsettings.Item(iCount)("max_dim"))
                YasCalibration(MOTOR_NUMBER) = NullCheckLong(dv_systemsettings.Item(iCount)("calibration"))
                Vel(MOTOR_NUMBER) = NullCheckSingle(dv_systemsettings.Item(iCount)("move_velocity"))
                accel(MOTOR_NUMBER) = NullCheckSingle(dv_systemsettings.Item(iCount)("acceleration"))
                Move_Strength(MOTOR_NUMBER) = NullCheckSingle(dv_systemsettings.Item(iCount)("torque_limit"))
                Home_Strength(MOTOR_NUMBER) = NullCheckSingle(dv_systemsettings.Item(iCount)("home_torque"))
                Home_Velocity(MOTOR_NUMBER) = NullCheckSingle(dv_systemsettings.Item(iCount)("home_velocity"))
                ToolIndex(MOTOR_NUMBER) = NullCheckSingle(dv_systemsettings.Item(iCount)("tool_index"))
                AXIS_DIR(MOTOR_NUMBER) = NullCheckLong(dv_systemsettings.Item(iCount)("motor_direction"))
                Tol(MOTOR_NUMBER) = NullCheckSingle(dv_systemsettings.Item(iCount)("Tolerance"))
                ' Per-motor tolerance gets the same 0.005 floor as the global Tolerance.
                If Tol(MOTOR_NUMBER) < 0.005 Then Tol(MOTOR_NUMBER) = 0.005
                YOffset(MOTOR_NUMBER) = NullCheckSingle(dv_systemsettings.Item(iCount)("YOffset"))
            End If
            AXIS_NAME(MOTOR_NUMBER) = NullCheckStr(dv_systemsettings.Item(iCount)("motor_name"))
        Next
        dv_systemsettings.Dispose()
        dv_systemsettings = Nothing

        ' The miter direction comes from feed direction, not the table: v545 and v145 use +1
        ' feeding left to right and -1 otherwise, other versions with a miter use the opposite
        ' sign, and without a miter the table value stands.
        If RhinoVersion = RV.v545 Or RhinoVersion = RV.v145 Then
            If FEED_LEFT_TO_RIGHT Then
                AXIS_DIR(mMiter) = 1
            Else
                AXIS_DIR(mMiter) = -1
            End If
        Else
            If bHasMiter Then
                If FEED_LEFT_TO_RIGHT Then
                    AXIS_DIR(mMiter) = -1
                Else
                    AXIS_DIR(mMiter) = 1
                End If
            End If
        End If

        ' An inverted miter range is swapped and saved, e.g. min 45 and max -45 become min -45 and
        ' max 45 both in memory and in the 'angle' motor row.
        If bHasMiter AndAlso MinDim(mMiter) > MaxDim(mMiter) Then
            Dim temp As Single
            Dim temp2 As Single
            temp = MaxDim(mMiter)
            temp2 = MinDim(mMiter)
            MinDim(mMiter) = temp
            MaxDim(mMiter) = temp2
            ExecuteSQL("UPDATE MotorSettings SET min_dim = " & temp.ToString & ", max_dim = " & temp2.ToString & " WHERE motor_name = 'angle' AND motor_number = " & mMiter.ToString & " AND MachineNumber = " & RhinoVersion, DataDB)
        End If

        ' Max_Inputs is the row count, and names and states are stored by position in InputNumber
        ' order, not by the InputNumber value; Update_defaults writes them back in the same order.
        dv_systemsettings = GetDataView("SELECT * from Inputs WHERE MachineNumber = " & RhinoVersion & " ORDER BY InputNumber ASC", DataDB, "", True)
        Max_Inputs = dv_systemsettings.Count
        For iCount = 0 To dv_systemsettings.Count - 1
            INPUT_NAME(iCount) = NullCheckStr(dv_systemsettings.Item(iCount)("InputName"))
            INPUT_DIR(iCount) = NullCheckShort(dv_systemsettings.Item(iCount)("State"))
        Next iCount

        dv_systemsettings.Dispose()
        dv_systemsettings = Nothing

        dv_systemsettings = GetDataView("SELECT * from Outputs WHERE MachineNumber = " & RhinoVersion & " ORDER BY OutputNumber ASC", DataDB, "", True)
        Max_Outputs = dv_systemsettings.Count
        For iCount = 0 To dv_systemsettings.Count - 1
            OUTPUT_NAME(iCount) = NullCheckStr(dv_systemsettings.Item(iCount)("OutputName"))
            OUTPUT_DIR(iCount) = NullCheckShort(dv_systemsettings.Item(iCount)("State"))
        Next iCount

        dv_systemsettings.Dispose()
        dv_systemsettings = Nothing

        ' MergeInfo is opened and disposed without reading any of its values.
        dv_systemsettings = GetDataView("SELECT * from MergeInfo", DataDB, "", True)
        dv_systemsettings.Dispose()
        dv_systemsettings = Nothing
        Exit Sub

' On error the message is shown and the remaining tables are not read, so later globals keep their
' earlier values.
Catch_Error:
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume

    End Sub

#End Region

#Region "Update System Settings"

    ''' <summary>
    ''' Writes the settings globals back to the first SystemSettings row, then MotorSettings rows
    ''' below motor 30, then Inputs and Outputs by position, each through a DataCls and UpdateTable.
    ''' The same zero and minimum defaults Load_Defaults applies are applied to the globals before
    ''' saving, so this also changes the in-memory values.
    ''' </summary>
    Public Sub Update_defaults()
        Dim DC As DataCls

        On Error GoTo Saved_Systemsettings

        DC = New DataCls("SELECT * FROM SystemSettings WHERE MachineNumber = " & RhinoVersion, DataDB, True, False, False)
        ' Without a settings row for this machine nothing is written to SystemSettings, but the
        ' motor, input and output tables below are still saved.
        If DC.DT.Rows.Count > 0 Then
            With DC.DT.Rows(0)
                .Item("Mfg_Name") = Mfg
                .Item("Main_Passkey") = Main_Passkey
                .Item("NetAddress") = NetAddress
                .Item("Demo") = NullCheckBool(Demo)
                .Item("Metric") = NullCheckBool(Metric)
                .Item("Conveyor_Enabled") = NullCheckBool(CONVEYOR_ENABLED)
                .Item("Optimize") = NullCheckBool(bOptimize)
                .Item("Inventory_Control") = NullCheckBool(Inventory_Control)
                .Item("Drop_Tracking") = NullCheckBool(Drop_Tracking)
                .Item("Drops_First") = NullCheckBool(Drops_First)
                .Item("Enable_Reporting") = NullCheckBool(bolEnable_Reporting)
                .Item("Print_Tags") = NullCheckBool(Print_Tags)
                .Item("Canibalize") = NullCheckBool(bDepleteDrops_Cannibalize)
                ' Zero length and zero yield are replaced with 100 and 0.9 in the globals and in
                ' the row, matching Load_Defaults.
                If Cannibal_Max_Len = 0 Then Cannibal_Max_Len = 100
                .Item("Canibal_Max_Len") = Cannibal_Max_Len
                If Cannibal_Min_Yield = 0 Then Cannibal_Min_Yield = 0.9
                .Item("Canibal_Min_Yield") = Cannibal_Min_Yield
                .Item("BackupDim") = Backup
                If Tolerance < 0.005 Then Tolerance = 0.005
                .Item("Tolerance") = Tolerance
                .Item("Jigtool") = Jigtool
                .Item("Saw_Kerf") = Saw_Kerf
                .Item("SawDia") = SawDia
                .Item("SawRPM") = SawRPM
                .Item("TotalTrim") = STrim
                .Item("LeadTrim") = LeadTrim
                .Item("TrailTrim") = TrailTrim
                .Item("PlungerOffset") = PlungerOffset
                If PreDrillOffset < 0.001 Then PreDrillOffset = 0.5
                .Item("PreDrillOffset") = PreDrillOffset
                If PreSawOffset < 0.001 Then PreSawOffset = 0.5
                .Item("PreSawOffset") = PreSawOffset
                .Item("Saw_to_Drill") = SAW_TO_DRILL_OFFSET
                .Item("Saw_to_Eye") = PhotoEYE_to_SAW
                .Item("SAFE_ZONE") = SAFE_ZONE
                .Item("Drill_Safe_Zone") = DRILL_SAFE_ZONE1
                .Item("Mid_Roller_Zone") = DRILL_SAFE_ZONE2
                .Item("FenceOffset") = FenceOffset
                .Item("SawExtend") = SawExtend
                .Item("Saw_to_Eye_Out") = Saw_to_EyeOUT
                .Item("MeasureStock") = bMeasureStock
                .Item("fishmouth") = FishMouth
                ' FrontYOffset is converted to a number, with 0 when it cannot be, before it goes
                ' into the REAL column.
                .Item("FrontYOffset") = NullCheckNum(FrontYOffset, 0)
                .Item("MinAutoload") = MinAutoloadLength
                .Item("OutfeedTableLength") = OutfeedTableLength
                .Item("MotionLog") = NullCheckBool(bMotionLog)
                .Item("TimeLogLocation") = NullCheckStr(FabLogLocation)
                .Item("TimeLog") = NullCheckBool(bTimeLog)
                .Item("RemoveEachPart") = NullCheckBool(bRemoveEachPart)
                .Item("FirstPassDeduction") = FirstPassDeduction
                .Item("PrintBarcode") = bPrintBarcode
                .Item("DoubleLabels") = DoubleLabels
                .Item("MeasureVelocity") = MeasureVelocity
                .Item("PrintMiterLabel") = bPrintMiterLabel
                .Item("SawToHFabIn") = SawToHFabIn
                .Item("SawToVFabIn") = SawToVFabIn
                .Item("SawToVFabOut") = SawToVFabOut
                .Item("SawToHFabOut") = SawToHFabOut
                .Item("SawToBlackSawIn") = SawToBlackSawIn
                .Item("SawToVSawIn") = SawToVSawIn
                .Item("SawToVSawOut") = SawToVSawOut
                .Item("SawToBlackSawOut") = SawToBlackSawOut
                .Item("SawToHSawIn") = SawToHSawIn
                .Item("SawToHSawOut") = SawToHSawOut
                .Item("SawHClampAngle") = SawHClampAngle

                .Item("FabRulesDBLocation") = RSMultiDBLocation
                .Item("MultiThreading") = bMultiThreading
                .Item("PrintInformationLabels") = bPrintInformationLabels
                .Item("QCEnabled") = bQCEnabled
                .Item("QCType") = QCType
                .Item("QCAmount") = QCAmount
                .Item("TrimFlag") = bTrimFlag
                .Item("AutoExport") = AutoExport
                ' Empty export times leave the stored values untouched rather than writing an
                ' empty string.
                If AutoExportTime <> "" Then .Item("AutoExportTime") = AutoExportTime
                If LastAutoExport <> "" Then .Item("LastAutoExport") = LastAutoExport
                .Item("ForceLogin") = bForceLogin
                .Item("BackCut") = bBackcut
                .Item("UnlimitedStock") = bUnlimitedStock
                .Item("DustSawTime") = dDustSawTime
                .Item("DustFabTime") = dDustFabTime
                .Item("SawToTensionRollerIn") = SawToTensionRollerIn
                .Item("SawToTensionRollerOut") = SawToTensionRollerOut
                .Item("PrintFabOnlyLabels") = bPrintFabOnlyLabels
                .Item("BackupVelocity") = dBackupVelocity
                .Item("DefaultStockLength") = dDefaultStockLength
                .Item("UseCustomMerge") = bUseCustomMerge
                .Item("ShowCompletedOrders") = bShowCompletedOrders
                .Item("PrideLixServer") = sPrideLixServer
                .Item("IsRSNetwork") = bRSNetwork
                .Item("RawDataOnly") = bRawDataOnly
                .Item("TurnOffDrillsWhenCutting") = bTurnOffDrillsWhenCutting
                .Item("CheckForUpdate") = bCheckForUpdate
                .Item("AskedEULA") = bAskedEULA
                .Item("SendData") = bSendData
                .Item("UMID") = UMID
                .Item("PursuitAccountNumber") = PursuitAccountNumber
                .Item("BevelRPM") = BevelRPM
                .Item("BevelZOffset") = dBevelZOffset
                .Item("BevelKerf") = BevelKerf
                .Item("BevelDia") = BevelDia
                .Item("MachineID") = MachineIdentifier

                .Item("EyeToSawOut") = Eye_to_SawOUT
                .Item("NotchOffset") = NotchOffset
                .Item("NotchToSawOut") = Notch_to_SawOut
                .Item("SawSpacing") = Saw_Spacing
                .Item("NotchWidth") = Notch_Width
                .Item("SawOutDelay") = SawOutDelay
                .Item("SawInDelay") = SawInDelay
                .Item("NotchDelay") = NotchDelay
                .Item("ZONEADJUST1") = Zone1Adjust
                .Item("ZONEADJUST2") = Zone2Adjust
                .Item("ZONEADJUST3") = Zone3Adjust
                .Item("ZONEADJUST4") = Zone4Adjust
                .Item("ZONEADJUST5") = Zone5Adjust
                .Item("ZONEADJUST6") = Zone6Adjust
                .Item("extencoder") = ExtEncoder
                .Item("FISHMOUTH") = FishMouth

            End With
            ' Pushes the edited row back to the database through the DataCls.
            DC.UpdateTable()
        End If
        DC.Dispose()
        DC = Nothing

        ' Each row's motor number indexes the per-motor arrays, and the same motor_number < 30
        ' filter as Load_Defaults keeps the indices inside the arrays' loaded range.
        Dim DrillTypeDC = New DataCls("SELECT * from MotorSettings WHERE motor_number < 30 AND MachineNumber = " & RhinoVersion & " ORDER BY motor_number ASC", DataDB, True, False, False)
        Dim dr As DataRow
        Dim i As Integer
        Dim iMotor As Integer
        If (DrillTypeDC.DT.Rows.Count > 0) Then
            For i = 0 To DrillTypeDC.DT.Rows.Count - 1
                dr = DrillTypeDC.DT.Rows(i)
                iMotor = DrillTypeDC.DT.Rows.Item(i)("Motor_number")
                dr.Item("min_dim") = MinDim(iMotor)
                dr.Item("max_dim") = MaxDim(iMotor)
                dr.Item("calibration") = YasCalibration(iMotor)
                dr.Item("move_velocity") = Vel(iMotor)
                dr.Item("acceleration") = accel(iMotor)
                dr.Item("torque_limit") = Move_Strength(iMotor)
                dr.Item("home_torque") = Home_Strength(iMotor)
                dr.Item("home_velocity") = Home_Velocity(iMotor)
                dr.Item("tool_index") = ToolIndex(iMotor)
                dr.Item("motor_direction") = AXIS_DIR(iMotor)
                dr.Item("Tolerance") = Tol(iMotor)
                dr.Item("YOffset") = NullCheckNum(YOffset(iMotor), 0)
            Next i
        End If
        DrillTypeDC.UpdateTable()
        DrillTypeDC.Dispose()
        DrillTypeDC = Nothing

        Dim datacontrol = New DataCls("SELECT * from Inputs WHERE MachineNumber = " & RhinoVersion & "ORDER BY InputNumber ASC", DataDB, True, False, False)
        ' Names and states are written only when the table has at least as many rows as were
        ' loaded, and row i takes entry i, the same position order Load_Defaults used.
        If datacontrol.DT.Rows.Count >= Max_Inputs Then
            For i = 0 To datacontrol.DT.Rows.Count - 1
                dr = datacontrol.DT.Rows(i)
                dr.Item("InputName") = INPUT_NAME(i)
                dr.Item("State") = INPUT_DIR(i)
            Next
        End If
        datacontrol.UpdateTable()
        datacontrol.Dispose()
        datacontrol = Nothing

        datacontrol = New DataCls("SELECT * from Outputs WHERE MachineNumber = " & RhinoVersion & " ORDER BY OutputNumber ASC", DataDB, True, False, False)
        If datacontrol.DT.Rows.Count >= Max_Outputs Then
            For i = 0 To datacontrol.DT.Rows.Count - 1
                dr = datacontrol.DT.Rows(i)
                dr.Item("OutputName") = OUTPUT_NAME(i)
                dr.Item("State") = OUTPUT_DIR(i)
            Next
        End If
        datacontrol.UpdateTable()
        datacontrol.Dispose()
        datacontrol = Nothing

        Exit Sub

' Any error shows its text and stops, so tables after the failing one are not saved.
Saved_Systemsettings:
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume

    End Sub
#End Region

#Region "Sorting Bubblesort"
    ''' <summary>
    ''' Sorts the first Length values of SORT_Array and moves strLIST entries in step, so each label
    ''' stays paired with its value; arrays are reference types, so the caller's arrays are sorted
    ''' even though they are passed ByVal. Each pass moves the largest remaining value (smallest
    ''' when descending) to the end of the unsorted part, e.g. values 3,1,2 with labels c,a,b become
    ''' 1,2,3 with a,b,c. Equal values are never swapped, so ties keep their order. A Length of 0 or
    ''' 1 leaves both arrays unchanged; strLIST must hold at least Length entries.
    ''' </summary>
    Public Sub Bubblesort(ByVal SORT_Array As Single(), ByVal strLIST() As String, ByVal Length As Integer, Optional ByVal Ascending As Boolean = True)
        Dim passes As Integer
        Dim Index As Integer
        Dim temp As Single
        Dim strTemp As String

        On Error GoTo Catch_Error

        ' passes shrinks by one each round because the last position of the previous pass already
        ' holds its final value.
        For passes = Length - 1 To 1 Step -1
            For Index = 0 To passes - 1
                If Ascending Then
                    If SORT_Array(Index) > SORT_Array(Index + 1) Then
                        temp = SORT_Array(Index)
                        strTemp = strLIST(Index)
                        SORT_Array(Index) = SORT_Array(Index + 1)
                        strLIST(Index) = strLIST(Index + 1)
                        SORT_Array(Index + 1) = temp
                        strLIST(Index + 1) = strTemp
                    End If
                Else
                    If SORT_Array(Index) < SORT_Array(Index + 1) Then
                        temp = SORT_Array(Index)
                        strTemp = strLIST(Index)
                        SORT_Array(Index) = SORT_Array(Index + 1)
                        strLIST(Index) = strLIST(Index + 1)
                        SORT_Array(Index + 1) = temp
                        strLIST(Index + 1) = strTemp
                    End If
                End If
            Next Index
        Next passes
        Exit Sub

Catch_Error:
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume
    End Sub
#End Region

    ''' <summary>
    ''' Halts every motor listed for this machine in MotorSettings, one SMHalt per row, including
    ''' motor numbers the per-motor arrays do not cover.
    ''' </summary>
    Public Sub HaltAllMotors()
        Dim dv_motorsettings As DataView
        Dim iCount As Integer

        On Error GoTo Catch_Error
        dv_motorsettings = GetDataView("SELECT * FROM MotorSettings WHERE MachineNumber = " & RhinoVersion, DataDB, "", True)

        For iCount = 0 To dv_motorsettings.Count - 1
            Call YASKAWA.SMHalt(dv_motorsettings.Item(iCount)("Motor_Number"), False)
        Next

        Exit Sub

Catch_Error:
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume
    End Sub

    ''' <summary>
    ''' Moves the selected fab head (1 top, 2 front, 3 bottom) point by point through the X|Y pairs
    ''' in pattern_data, waiting at each point until both axes are within their tolerance and
    ''' pulsing oil on a timer while it waits. Returns False when pattern_data has no coordinate
    ''' separator or a point exceeds the head's limits, and True after the last point. Head 4 and
    ''' Demo mode only walk the points without moving.
    ''' </summary>
    Public Function PATTERN_FILE_CUT(ByVal SelectedAxis As Integer, _
    ByVal pattern_data As String, _
    ByVal drill_diam As Single, _
    ByVal xToolIndex As Single, _
    ByVal yToolIndex As Single, _
    ByVal ProbeOffset As Single, _
    Optional ByVal fDataX As Single = 0, _
    Optional ByVal fDataY As Single = 0, _
    Optional ByVal FAB_X As Single = 0, _
    Optional ByVal FAB_Y As Single = 0, _
    Optional ByVal StartPX As Single = 0, _
    Optional ByVal StartPY As Single = 0) As Boolean

        Dim arc_start_X As Single
        Dim arc_start_Y As Single
        Dim arc_vector_X As Single
        Dim arc_vector_Y As Single
        Dim RatioYByX As Single
        Dim bStat, bStat2 As Boolean
        Dim sAxisPositionX, sAxisPositionY As Single
        Dim sbSequence As Integer
        Dim intPointCount As Integer = 0
        Dim xPrevCoord, yPrevCoord As Single
        Dim strArc As String
        Dim arc_start_ANGLE As Single 'start angle (x axis degrees)
        Dim arc_stop_ANGLE As Single 'stop angle (x axis degrees)
        Dim arc_ANGLE As Single 'angle degrees

        Dim CoordSeparator As Char = Chr(253)
        Dim sw As Stopwatch = New Stopwatch
        Dim bInFirst As Boolean = False
        ' The previous point starts at StartPX/StartPY, so the first segment's Y/X ratio is
        ' measured from the caller's starting position.
        xPrevCoord = StartPX
        yPrevCoord = StartPY

        'Determine if this segment has any coordinate pairs.
        If C_COUNT(pattern_data, CoordSeparator) < 1 Then
            ' With no separator there are no coordinate pairs, so nothing is queued or moved.
            Return False
        End If

        'Clear control buffers
        bStat = YASKAWA.YasClearPathQueue(mTZ)
        ' Path queues on all nine head axes are cleared before any move, whichever head is
        ' selected.
        bStat = YASKAWA.YasClearPathQueue(mTX)
        bStat = YASKAWA.YasClearPathQueue(mTY)
        bStat = YASKAWA.YasClearPathQueue(mFZ)
        bStat = YASKAWA.YasClearPathQueue(mFX)
        bStat = YASKAWA.YasClearPathQueue(mFY)
        bStat = YASKAWA.YasClearPathQueue(mBZ)
        bStat = YASKAWA.YasClearPathQueue(mBX)
        bStat = YASKAWA.YasClearPathQueue(mBY)

        ' The loop starts at field 2, so whatever TEXTRACT returns as field 1 is never moved to.
        For sbSequence = 2 To C_COUNT(pattern_data, CoordSeparator)

            'Parse the two coords from pattern data.
            strArc = TEXTRACT(pattern_data, sbSequence, CoordSeparator)

            If sbSequence = 2 Then
                arc_start_X = Val(TEXTRACT(strArc, 1, "|"))
                arc_start_Y = Val(TEXTRACT(strArc, 2, "|"))
                sAxisPositionX = arc_start_X
                sAxisPositionY = arc_start_Y
                If sAxisPositionX <> 0 Then sAxisPositionX = sAxisPositionX
                If sAxisPositionY <> 0 Then sAxisPositionY = sAxisPositionY
            Else
                sAxisPositionX = Val(TEXTRACT(strArc, 1, "|")) 'these are lines
                sAxisPositionY = Val(TEXTRACT(strArc, 2, "|"))
                If sAxisPositionX <> 0 Then sAxisPositionX = sAxisPositionX
                If sAxisPositionY <> 0 Then sAxisPositionY = sAxisPositionY
            End If

            ' Points with a negative X or Y are not moved to, but their raw values still become
            ' the previous point for the next segment's ratio.
            If (sAxisPositionX >= 0) And (sAxisPositionY >= 0) Then
                ' X is shifted by FAB_X - fDataX and Y is mirrored about fDataY then shifted by
                ' FAB_Y, e.g. fDataX 2, FAB_X 10 and X 5 give 13; fDataY 4, FAB_Y 1 and Y 3 give
                ' 2.
                sAxisPositionX = sAxisPositionX - fDataX + FAB_X
                sAxisPositionY = (fDataY - sAxisPositionY) + FAB_Y

                ' Ratio of Y travel to X travel for the two-axis move: from (0,0) to (4,2) it is
                ' 0.5; a zero change on either axis gives 1. Only the top head passes it; front
                ' and bottom pass 1.
                If ((sAxisPositionY - yPrevCoord = 0) Or (sAxisPositionX - xPrevCoord = 0)) Then
                    RatioYByX = 1
                Else
                    RatioYByX = Abs((sAxisPositionY - yPrevCoord) / (sAxisPositionX - xPrevCoord))
                End If

                ' From here any runtime error jumps to EXIT_NOW, which ends the function with its
                ' default False.
                On Error GoTo EXIT_NOW
                Select Case SelectedAxis
                    Case 1 'Top

                        ' A point beyond either axis limit shows a message and returns False with
                        ' no further points moved; the front head checks X against the mFZ limit
                        ' because mFZ is its X-direction axis in the move below.
                        If (sAxisPositionX > MaxDim(mTX)) Or (sAxisPositionY > MaxDim(mTY)) Then
                            OPTMSG("NUMBERS TOO LARGE FOR TOP X OR TOP Y AXIS", True)
                            Exit Function
                        End If
                        If Demo Then Exit Select

                        ' The stopwatch times the oil interval from the first pulse, which is sent
                        ' just before the move starts.
                        sw.Reset()
                        sw.Start()

                        Call PulseTopOil()
                        Y_DualUnattendedMove(mTX, sAxisPositionX, mTY, sAxisPositionY, tool(1).StepFeed, RatioYByX)
                        ' Polls until both axes are within Tol of the point; the loop has no
                        ' timeout and no stop-button check. A poll without an oil pulse waits 0.07
                        ' + 0.125 s, one with a pulse 0.125 s; with TopOilInterval 2 the oil is
                        ' pulsed about every 2000 ms.
                        Do Until (Abs(SMPosition(mTX, False) - sAxisPositionX) <= Tol(mTX)) And (Abs(SMPosition(mTY, False) - sAxisPositionY) <= Tol(mTY))


                            Dim bOiled As Boolean = False
                            If bInFirst OrElse sw.ElapsedMilliseconds >= (TopOilInterval * 1000) Then
                                bInFirst = False
                                Call PulseTopOil()
                                sw.Restart()
                                bOiled = True
                            End If

                            If Not bOiled Then Wait(0.07) 'This wait is here when the oil has not been pulsed
                            Wait(0.125)
                        Loop

                    Case 2 'Front

                        If (sAxisPositionX > MaxDim(mFZ)) Or (sAxisPositionY > MaxDim(mFY)) Then
                            OPTMSG("NUMBERS TOO LARGE FOR FRONT X OR FRONT Y AXIS", True)
                            Exit Function
                        End If
                        If Demo Then Exit Select

                        sw.Reset()
                        sw.Start()

                        Call PulseFrontOil()
                        Y_DualUnattendedMove(mFZ, sAxisPositionX, mFY, sAxisPositionY, tool(2).StepFeed, 1)

                        Do Until (Abs(SMPosition(mFZ, False) - sAxisPositionX) <= Tol(mFZ)) And (Abs(SMPosition(mFY, False) - sAxisPositionY) <= Tol(mFY))


                            Dim bOiled As Boolean = False
                            If bInFirst OrElse sw.ElapsedMilliseconds >= (FrontOilInterval * 1000) Then
                                bInFirst = False
                                Call PulseFrontOil()
                                sw.Restart()
                                bOiled = True
                            End If

                            If Not bOiled Then Wait(0.07) 'This wait is here when the oil has not been pulsed
                            Wait(0.125)
                        Loop

                        ' Front oil is switched off once the point is reached, before the next
                        ' point's pulse.
                        Call OilPulseOff(OIL_FNT)

                    Case 3 'Bottom


                        If (sAxisPositionX > MaxDim(mBX)) Or (sAxisPositionY > MaxDim(mBY)) Then
                            OPTMSG("NUMBERS TOO LARGE FOR BOTTOM X OR BOTTOM Y AXIS", True)
                            Exit Function
                        End If
                        If Demo Then Exit Select

                        sw.Reset()
                        sw.Start()

                        Call PulseBottomOIl()
                        Y_DualUnattendedMove(mBX, sAxisPositionX, mBY, sAxisPositionY, tool(3).StepFeed, 1)

                        Do Until (Abs(SMPosition(mBX, False) - sAxisPositionX) <= Tol(mBX)) And (Abs(SMPosition(mBY, False) - sAxisPositionY) <= Tol(mBY))


                            Dim bOiled As Boolean = False
                            If bInFirst OrElse sw.ElapsedMilliseconds >= (BottomOilInterval * 1000) Then
                                bInFirst = False
                                Call PulseBottomOIl()
                                sw.Restart()
                                bOiled = True
                            End If

                            If Not bOiled Then Wait(0.07) 'This wait is here when the oil has not been pulsed
                            Wait(0.125)
                        Loop

                        ' Bottom oil is switched off once the point is reached, the same as the
                        ' front head.
                        Call OilPulseOff(OIL_BTM)

                    ' The back head has no move here, so its points are only walked through.
                    Case 4 'Back

                End Select

            End If

            ' The transformed point (or the raw one when it was skipped) becomes the start of the
            ' next segment.
            xPrevCoord = sAxisPositionX
            yPrevCoord = sAxisPositionY
        Next
        Return True


EXIT_NOW:


    End Function

    ''' <summary>
    ''' Builds queued path segments instead of moving point by point: field 1 is the origin, fields
    ''' that start with "a" are added as arcs to the mTX queue, and other fields are added as lines
    ''' relative to the origin to the selected head's queue. Returns True after queuing all fields,
    ''' False when there is no separator, a line exceeds the head's limits, or an error occurs.
    ''' </summary>
    Public Function PATTERN_FILE_CUT_OLD(ByVal SelectedAxis As Integer, _
    ByVal pattern_data As String, _
    ByVal drill_diam As Single, _
    ByVal xToolIndex As Single, _
    ByVal yToolIndex As Single, _
    ByVal ProbeOffset As Single) As Boolean


        Dim arc_start_X As Single
        Dim arc_start_Y As Single
        Dim arc_vector_X As Single
        Dim arc_vector_Y As Single
        Dim line_coord_X As Single 'line end x-coordinate 
        Dim line_coord_Y As Single 'line end y-coordinate 
        Dim bStat As Boolean
        Dim sAxisPositionX, sAxisPositionY As Single
        Dim sbSequence As Integer
        Dim intPointCount As Integer = 0
        Dim xFirstCoord, yFirstCoord As Single
        Dim strArc As String
        Dim arc_start_ANGLE As Single 'start angle (x axis degrees)
        Dim arc_stop_ANGLE As Single 'stop angle (x axis degrees)
        Dim arc_ANGLE As Single 'angle degrees

        Dim CoordSeparator As Char = Chr(253)

        PATTERN_FILE_CUT_OLD = False


        'Determine if this segment has any coordinate pairs.
        If C_COUNT(pattern_data, CoordSeparator) < 1 Then
            Exit Function
        End If

        'Clear control buffers
        bStat = YASKAWA.YasClearPathQueue(mTZ)
        bStat = YASKAWA.YasClearPathQueue(mTX)
        bStat = YASKAWA.YasClearPathQueue(mTY)
        bStat = YASKAWA.YasClearPathQueue(mFZ)
        bStat = YASKAWA.YasClearPathQueue(mFX)
        bStat = YASKAWA.YasClearPathQueue(mFY)
        bStat = YASKAWA.YasClearPathQueue(mBZ)
        bStat = YASKAWA.YasClearPathQueue(mBX)
        bStat = YASKAWA.YasClearPathQueue(mBY)

        ' Unlike PATTERN_FILE_CUT, the loop starts at field 1, which is read as the origin that
        ' every line is measured from.
        For sbSequence = 1 To C_COUNT(pattern_data, CoordSeparator)

            'Parse the two coords from pattern data.
            strArc = TEXTRACT(pattern_data, sbSequence, CoordSeparator)

            'if the first character is 'a' then this is an arc, otherwise a line
            If sbSequence = 1 Then
                xFirstCoord = Val(TEXTRACT(strArc, 1, "|"))
                yFirstCoord = Val(TEXTRACT(strArc, 2, "|"))
            Else
                ' Arcs go to the mTX queue whatever head is selected. The swept angle is the
                ' negated difference of the third and second values, brought back inside ±360
                ' once: second 30 and third 400 give -370, then -10. The second value plus 90 is
                ' passed as the start angle.
                If (strArc.Substring(0, 1) = "a") Then 'Arcs get defined with their actual center.
                    'an arc can be added to queue 1 if x and y start is not equal to last point.
                    strArc = strArc.Substring(1) 'strip the "a" from the coord
                    arc_vector_X = Val(TEXTRACT(strArc, 1, "|")) 'center point
                    arc_vector_Y = Val(TEXTRACT(strArc, 2, "|")) 'center point
                    arc_stop_ANGLE = Val(TEXTRACT(strArc, 3, "|")) 'start point
                    arc_ANGLE = (arc_stop_ANGLE - arc_vector_Y) * -1.0
                    If arc_ANGLE > 360.0 Then 'arc_angle must be positive or negative 360 degrees not greater
                        arc_ANGLE = arc_ANGLE - 360
                    ElseIf arc_ANGLE < -360.0 Then
                        arc_ANGLE = arc_ANGLE + 360
                    End If
                    'is the angle V the angle plus 90 degrees?
                    arc_vector_Y = arc_vector_Y + 90 'start angle X axis
                    bStat = YasAddPathQueueArc(mTX, arc_vector_X, arc_vector_Y, arc_ANGLE)
                Else 'These are lines
                    arc_start_X = Val(TEXTRACT(strArc, 1, "|"))
                    arc_start_Y = Val(TEXTRACT(strArc, 2, "|"))

                    ' Lines are made relative to the origin with Y mirrored, e.g. origin (2,5) and
                    ' point (6,3) give (4,2).
                    arc_start_X = arc_start_X - xFirstCoord
                    arc_start_Y = yFirstCoord - arc_start_Y
                    If arc_start_X <> 0 Then arc_start_X = arc_start_X
                    If arc_start_Y <> 0 Then arc_start_Y = arc_start_Y

                    ' Errors raised from here on jump to EXIT_NOW and return False; errors before
                    ' the first line segment are not trapped.
                    On Error GoTo EXIT_NOW
                    Select Case SelectedAxis
                        Case 1 'Top

                            ' The top head has no Demo check, so its line is queued in Demo mode
                            ' while the other heads skip queuing.
                            If (arc_start_X > MaxDim(mTX)) Or (arc_start_Y > MaxDim(mTY)) Then
                                OPTMSG("NUMBERS TOO LARGE FOR TOP X OR TOP Y AXIS", True)
                                Exit Function
                            End If

                            bStat = YasAddPathQueueLine(mTX, arc_start_X, arc_start_Y)

                        Case 2 'Front
                            If (arc_start_X > MaxDim(mFZ)) Or (arc_start_Y > MaxDim(mFY)) Then
                                OPTMSG("NUMBERS TOO LARGE FOR FRONT X OR FRONT Y AXIS", True)
                                Exit Function
                            End If
                            If Demo Then Exit Select
                            bStat = YasAddPathQueueLine(mFZ, arc_start_X, arc_start_Y)

                        Case 3 'Bottom

                            If (arc_start_X > MaxDim(mBX)) Or (arc_start_Y > MaxDim(mBY)) Then
                                OPTMSG("NUMBERS TOO LARGE FOR BOTTOM X OR BOTTOM Y AXIS", True)
                                Exit Function
                            End If
                            If Demo Then Exit Select
                            bStat = YasAddPathQueueLine(mBX, arc_start_X, arc_start_Y)

                        Case 4 'Back

                            ' The back head is checked against the front head's limits and queued
                            ' on the front head's axis.
                            If (arc_start_X > MaxDim(mFZ)) Or (arc_start_Y > MaxDim(mFY)) Then
                                OPTMSG("NUMBERS TOO LARGE FOR BACK X OR BACK Y AXIS", True)
                                Exit Function
                            End If
                            If Demo Then Exit Select
                            bStat = YasAddPathQueueLine(mFZ, arc_start_X, arc_start_Y)

                    End Select
                End If
            End If
        Next
        PATTERN_FILE_CUT_OLD = True
        Exit Function
EXIT_NOW:
        Return False
        Resume

    End Function

#Region "Read Machine Information"
    ''' <summary>
    ''' The update server's folder: MachineSettings.ini [MachineSettings] UpdateServer, or the maker's
    ''' server when the key is missing.
    ''' </summary>
    Public Function UpdateServer() As String

        ' A 260-character buffer; the API cuts a longer value to fit.
        Dim strInput As New System.Text.StringBuilder(260)
        ' A missing key returns the built-in default folder; the INI file is read from the
        ' application folder.
        GetPrivateProfileString("MachineSettings", "UpdateServer", "http://www.soltalingroup.example/ATI/files/RhinoFAB/", strInput, strInput.Capacity, GetAppPath() & "\MachineSettings.ini")
        Return strInput.ToString

    End Function

    ''' <summary>
    ''' Reads MachineSettings.ini from the application folder. A missing file, or a missing
    ''' FirstTime, Type, Direction or EncoderNumerator value, shows a message and ends the program
    ''' with End. WriteParameters, MoxaIP, Controller1IP and Controller2IP have fallbacks.
    ''' </summary>
    Public Sub ReadMachineSettings()

        Dim iReturn As Integer
        Dim strInput As System.Text.StringBuilder
        Dim strWrite As String

        On Error GoTo Catch_Error

        ' A missing INI file ends the program with End right after the message, so no later
        ' setting is read.
        If Not My.Computer.FileSystem.FileExists(GetAppPath() & "\MachineSettings.ini") Then
            strWrite = "Invalid Machine Settings file. Please contact SoltaLin Systems, Inc."
            Call OptOK(strWrite, False)
            End
        End If

        'SETUPTYPE
        strInput = New System.Text.StringBuilder(20)
        ' FirstTime must be present and read as false: empty means the file is invalid, and a true
        ' value means the machine was never set up, and both end the program.
        iReturn = GetPrivateProfileString("MachineSettings", "FirstTime", "", strInput, strInput.Capacity, GetAppPath() & "\MachineSettings.ini")

        If iReturn < 1 OrElse (strInput.ToString = "") Then
            strWrite = "Invalid Machine Settings file. Please contact SoltaLin Systems, Inc."
            Call OptOK(strWrite, False)
            End
        ElseIf NullCheckBool(strInput.ToString) Then
            strWrite = "The Machine Settings file has not been setup on this machine. Please contact SoltaLin Systems, Inc."
            Call OptOK(strWrite, False)
            End
        End If
        strInput.Clear()

        'MACHINETYPE
        strInput = New System.Text.StringBuilder(20)
        iReturn = GetPrivateProfileString("MachineSettings", "Type", "", strInput, strInput.Capacity, GetAppPath() & "\MachineSettings.ini")

        If iReturn < 1 OrElse (strInput.ToString = "") Then
            strWrite = "Invalid Machine Settings file. Please contact SoltaLin Systems, Inc."
            Call OptOK(strWrite, False)
            End
        End If
        ' Val turns non-numeric text into 0, so a bad Type gives RhinoVersion 0 instead of an
        ' error.
        RhinoVersion = CInt(Val(strInput.ToString))

        strInput.Clear()

        'FEED_DIRECTION
        strInput = New System.Text.StringBuilder(20)
        iReturn = GetPrivateProfileString("MachineSettings", "Direction", "", strInput, strInput.Capacity, GetAppPath() & "\MachineSettings.ini")

        If iReturn < 1 OrElse (strInput.ToString = "") Then
            strWrite = "Invalid Machine Settings file. Please contact SoltaLin Systems, Inc."
            Call OptOK(strWrite, False)
            End
        End If

        ' LEFT and RIGHT are matched case-insensitively; any other text leaves FEED_LEFT_TO_RIGHT
        ' at its earlier value.
        If strInput.ToString.ToUpper = "LEFT" Then
            FEED_LEFT_TO_RIGHT = True
        ElseIf strInput.ToString.ToUpper = "RIGHT" Then
            FEED_LEFT_TO_RIGHT = False
        End If

        strInput.Clear()

        'ENCODER_COUNT
        strInput = New System.Text.StringBuilder(20)
        iReturn = GetPrivateProfileString("MachineSettings", "EncoderNumerator", "", strInput, strInput.Capacity, GetAppPath() & "\MachineSettings.ini")

        If iReturn < 1 OrElse (strInput.ToString = "") Then
            strWrite = "Invalid Machine Settings file. Please contact SoltaLin Systems, Inc."
            Call OptOK(strWrite, False)
            End
        End If

        ' Only 0, 1 and 2 set EncoderNumerator; any other number leaves it unchanged.
        Select Case strInput.ToString
            Case 0 : EncoderNumerator = 0
            Case 1 : EncoderNumerator = 1
            Case 2 : EncoderNumerator = 2
            Case Else
        End Select
        strInput.Clear()

        'WRITEENCODERPARAMETERS
        strInput = New System.Text.StringBuilder(20)
        iReturn = GetPrivateProfileString("MachineSettings", "WriteParameters", "", strInput, strInput.Capacity, GetAppPath() & "\MachineSettings.ini")

        If iReturn < 1 OrElse (strInput.ToString = "") Then
            bWriteParameters = False
        Else
            ' CBool accepts True/False or a number; any other text raises an error that jumps to
            ' Catch_Error, so the keys after this one are not read.
            If CBool(strInput.ToString) Then
                bWriteParameters = True
            Else
                bWriteParameters = False
            End If
        End If
        strInput.Clear()

        strInput = New System.Text.StringBuilder(20)
        iReturn = GetPrivateProfileString("MachineSettings", "MoxaIP", "", strInput, strInput.Capacity, GetAppPath() & "\MachineSettings.ini")

        ' A missing or empty key falls back to a fixed default address.
        If iReturn < 1 OrElse (strInput.ToString = "") Then
            IPAddr = "192.168.42.3"
        Else
            IPAddr = strInput.ToString
        End If
        strInput.Clear()

        ' The controller addresses keep their built-in values (YASKAWA.vb) when the keys are absent.
        strInput = New System.Text.StringBuilder(20)
        ' Buffers here hold 20 characters, enough for a dotted IPv4 address; a longer value would
        ' be cut.
        iReturn = GetPrivateProfileString("MachineSettings", "Controller1IP", "", strInput, strInput.Capacity, GetAppPath() & "\MachineSettings.ini")
        If iReturn > 0 AndAlso strInput.ToString <> "" Then Controller1IP = strInput.ToString
        strInput.Clear()

        strInput = New System.Text.StringBuilder(20)
        iReturn = GetPrivateProfileString("MachineSettings", "Controller2IP", "", strInput, strInput.Capacity, GetAppPath() & "\MachineSettings.ini")
        If iReturn > 0 AndAlso strInput.ToString <> "" Then Controller2IP = strInput.ToString
        strInput.Clear()

        strInput = New System.Text.StringBuilder(50)
        ' User name and password are read with 50-character buffers and become empty strings when
        ' the keys are missing.
        iReturn = GetPrivateProfileString("MachineSettings", "PrideLixUser", "", strInput, strInput.Capacity, GetAppPath() & "\MachineSettings.ini")
        sPrideLixUser = strInput.ToString
        strInput = New System.Text.StringBuilder(50)
        iReturn = GetPrivateProfileString("MachineSettings", "PrideLixPassword", "", strInput, strInput.Capacity, GetAppPath() & "\MachineSettings.ini")
        sPrideLixPassword = strInput.ToString

        Exit Sub
Catch_Error:
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume
        Resume Next

    End Sub
#End Region

#Region "GET PART Depth"

    ''' <summary>
    ''' Returns the Depth of the first Extrusion row with this part name; with no row, or on error,
    ''' the function returns its default 0.
    ''' </summary>
    Public Function GetPartDepth(ByVal PartName As String) As Single
        'This Function Returns The Depth Of The Current Customer Cut
        Dim dv_customercut As DataView

        On Error GoTo Catch_Error

        ' Apostrophes are doubled so names containing them match literally.
        dv_customercut = GetDataView("SELECT Depth FROM EXTRUSION WHERE PART_NAME = '" & PartName.Replace("'", "''") & "'", DataDB, "", True)

        If dv_customercut.Count > 0 Then
            GetPartDepth = NullCheckSingle(dv_customercut(0)("DEPTH"))
        End If

        dv_customercut.Dispose()
        dv_customercut = Nothing

        Exit Function

Catch_Error:
        SafelyDisplayError(Err.Description, "")
        Exit Function
        Resume
    End Function

#End Region

#Region "READ RET TOOL INFORMATION"

    ''' <summary>
    ''' Fills tool(FabAxis) from the drill library and chuck(FabAxis) from the chuck library. Both
    ''' libraries are loaded into globals on first use and sorted by name, so later lookups use
    ''' DataView.Find on that key and do not see database changes until the cached views are
    ''' cleared. An unknown drill or chuck fills the slot with "NONE" and zeros; an empty ChuckName
    ''' is replaced, through the ByRef argument, with the default chuck.
    ''' </summary>
    Public Sub GetFabData(ByRef DrillName As String, ByRef FabAxis As Integer, Optional ByRef ChuckName As String = "")
        Dim row As DataRowView
        Dim index As Integer

        Const sKey As String = "key_GetFabData"
        Dim lock As New Object

        On Error GoTo Catch_Error

        If dvGlobalDrillLib Is Nothing Then
            SyncLock lock
                dvGlobalDrillLib = GetDataView("SELECT * FROM DrillLib", DataDB, "", True)
                dvGlobalDrillLib.Sort = "DrillName"
            End SyncLock
        End If

        ' DataView.Find returns -1 when no row has this DrillName.
        index = dvGlobalDrillLib.Find(DrillName)

        If index <> -1 Then
            row = dvGlobalDrillLib.Item(index)
            tool(FabAxis).FabAxis = FabAxis
            tool(FabAxis).DrillName = DrillName
            tool(FabAxis).DrillLen = NullCheckSingle(row("DrillLen"))
            tool(FabAxis).DrillDia = NullCheckSingle(row("DrillDia"))
            tool(FabAxis).DrillFeed = NullCheckSingle(row("DrillFeed"))
            tool(FabAxis).DrillRPM = NullCheckSingle(row("DrillRPM"))
            tool(FabAxis).StepLen = NullCheckSingle(row("StepLength"))
            tool(FabAxis).StepDia = NullCheckSingle(row("StepDia"))
            tool(FabAxis).StepFeed = NullCheckSingle(row("StepFeed"))
            tool(FabAxis).StepRPM = NullCheckSingle(row("StepRPM"))
            tool(FabAxis).CSAngle = NullCheckSingle(row("CSAngle"))
            tool(FabAxis).ImageName = NullCheckStr(row("Image"))
            tool(FabAxis).CSOffset = NullCheckSingle(row("CSOffset"))
            tool(FabAxis).ColletType = NullCheckStr(row("Collet"))
            tool(FabAxis).OilPPM = NullCheckLong(row("OILPPM"))

        Else
            tool(FabAxis).FabAxis = FabAxis
            tool(FabAxis).DrillName = "NONE"
            tool(FabAxis).DrillLen = 0
            tool(FabAxis).DrillDia = 0
            tool(FabAxis).DrillFeed = 0
            tool(FabAxis).DrillRPM = 0
            tool(FabAxis).StepLen = 0
            tool(FabAxis).StepDia = 0
            tool(FabAxis).StepFeed = 0
            tool(FabAxis).StepRPM = 0
            tool(FabAxis).CSAngle = 0
            tool(FabAxis).ImageName = ""
            tool(FabAxis).CSOffset = 0
            tool(FabAxis).ColletType = 0
            tool(FabAxis).OilPPM = 0
        End If

        If dvGlobalChuckLib Is Nothing Then
            dvGlobalChuckLib = GetDataView("SELECT * FROM ChuckLibrary2", DataDB, "", True)
            dvGlobalChuckLib.Sort = "ChuckName"
        End If

        If ChuckName = "" Then
            'Loop through each row and select the row where IsDEfault = True. We then set ChuckName to that default row.
            For index = 0 To dvGlobalChuckLib.Count - 1
                If dvGlobalChuckLib(index)("IsDefault") = True Then
                    ChuckName = dvGlobalChuckLib(index)("ChuckName")
                End If
            Next
            'If No Default Chuck is selected, the default chuck is set to HSK4001
            If ChuckName = "" Then
                ' With no default flagged, a version-dependent chuck is marked default in the
                ' database and used; the cached view keeps its old flags.
                If RhinoVersion = RV.v950 Or RhinoVersion = RV.v1150 Or RhinoVersion = RV.v1350 Then
                    ExecuteSQL("UPDATE ChuckLibrary2 SET IsDefault = 1 WHERE ChuckName = 'HSK4001'", DataDB)
                    ChuckName = "HSK4001"
                Else
                    ExecuteSQL("UPDATE ChuckLibrary2 SET IsDefault = 1 WHERE ChuckName = 'HSK3201'", DataDB)
                    ChuckName = "HSK3201"
                End If
            End If
        End If
        index = dvGlobalChuckLib.Find(ChuckName)

        If index <> -1 Then
            row = dvGlobalChuckLib.Item(index)
            chuck(FabAxis).FabAxis = FabAxis
            chuck(FabAxis).ChuckName = ChuckName

            ' Chuck dimensions are read only for the listed versions; other machines get 0 for all
            ' three.
            Select Case RhinoVersion
                Case RV.v900, RV.v1000, RV.v1100, RV.v950
                    chuck(FabAxis).Dim1 = NullCheckSingle(row("Dimension1"))
                    chuck(FabAxis).Dim2 = NullCheckSingle(row("Dimension2"))
                    chuck(FabAxis).Dim3 = NullCheckSingle(row("Dimension3"))
                Case Else
                    chuck(FabAxis).Dim1 = 0
                    chuck(FabAxis).Dim2 = 0
                    chuck(FabAxis).Dim3 = 0
            End Select

            chuck(FabAxis).ChuckType = NullCheckStr(row("ChuckType"))
            chuck(FabAxis).ColletSize = NullCheckStr(row("ColletSize"))
        Else
            chuck(FabAxis).FabAxis = FabAxis
            chuck(FabAxis).ChuckName = "NONE"
            chuck(FabAxis).Dim1 = 0
            chuck(FabAxis).Dim2 = 0
            chuck(FabAxis).Dim3 = 0
            chuck(FabAxis).ChuckType = "NONE"
            chuck(FabAxis).ColletSize = "NONE"
        End If

        Exit Sub

' Resume Next skips only the failing statement, so the remaining fields are still filled.
Catch_Error:
        SafelyDisplayError(Err.Description, "GetFabData")
        Resume Next
        Resume
    End Sub

#End Region

    ''' <summary>
    ''' Resets the tool slots to empty values: four axes on v1400, three otherwise. NewDrillDepth is
    ''' cleared here, while GetFabData leaves it unchanged.
    ''' </summary>
    Public Sub ClearToolInfo()
        'This Subroutine Clears The TOOL() Array
        Dim iCount As Integer, AXIS_COUNT As Integer

        On Error GoTo Catch_Error

        If RhinoVersion = RV.v1400 Then
            AXIS_COUNT = 4
        Else
            AXIS_COUNT = 3
        End If

        For iCount = 1 To AXIS_COUNT
            tool(iCount).FabAxis = iCount
            tool(iCount).DrillName = ""
            tool(iCount).DrillLen = 0
            tool(iCount).DrillDia = 0
            tool(iCount).DrillFeed = 0
            tool(iCount).DrillRPM = 0
            tool(iCount).StepLen = 0
            tool(iCount).StepDia = 0
            tool(iCount).StepFeed = 0
            tool(iCount).StepRPM = 0
            tool(iCount).CSAngle = 0
            tool(iCount).ImageName = ""
            tool(iCount).CSOffset = 0
            tool(iCount).ColletType = ""
            tool(iCount).OilPPM = 0
            tool(iCount).NewDrillDepth = 0
        Next

        Exit Sub

Catch_Error:
        SafelyDisplayError(Err.Description, "ClearToolInfo")
        Resume Next
        Resume
    End Sub

#Region "MEASURE STOCK"
    ''' <summary>
    ''' Jogs the pusher toward the infeed eye at MeasureVelocity until the eye sees material, then
    ''' returns the pusher position minus the eye-to-saw distance, e.g. position 150 and distance 20
    ''' give 130. Demo returns 0 and a timeout returns -1; a stop or halt ends the jog and returns
    ''' the value computed from wherever the pusher stopped.
    ''' </summary>
    Public Function MeasureStock() As Single
        Dim iCount As Integer
        Dim bStat As Boolean
        Dim swVelLimit As New Stopwatch
        Dim VelLimitTime As Single
        Dim gfWork As Single
        Dim strSTATUS As String

        MeasureStock = 0
        If Demo Then Exit Function

        ' A blocked eye would end the measurement at once, so the operator has to clear it first.
        Do While FabEyeIN()
            MsgBox("CLEAR INFEED EYE TO CONTINUE", MsgBoxStyle.Critical, "CAUTION")
            Wait(0.15)
        Loop

        ' Velocity is kept in 0 < v ≤ 3: 5 becomes 3, 0 or a negative becomes 1.
        If MeasureVelocity > 3 Then MeasureVelocity = 3
        If MeasureVelocity <= 0 Then MeasureVelocity = 1

        swVelLimit.Start()
        ' A zero jog is issued first, then the jog in the negative direction.
        SMJog(mPusher, 0)
        SMJog(mPusher, -1 * Abs(MeasureVelocity))

        ' Time limit is the travel from Backup to the eye at this speed plus 5 s, e.g. Backup 200,
        ' eye distance 20 and velocity 3 give 65 s.
        VelLimitTime = Abs(((Backup - PhotoEYE_to_SAW) / MeasureVelocity)) + 5
        Do While Not FabEyeIN() 'Jog until part is seen.
            If Stop_Button(0) Or SMStop(mPusher, False) Or SystemHalt Then
                SMHalt(mPusher, True)
                Exit Do
            ElseIf swVelLimit.ElapsedMilliseconds > VelLimitTime * 1000 Then
                SMHalt(mPusher, True)
                strSTATUS = "NO PART SEEN AT INFEED EYE"
                OPTMSG(strSTATUS, True)
                Return -1
            End If
        Loop

        MeasureStock = SMPosition(mPusher, False) - PhotoEYE_to_SAW
        bStat = YasTriggerJog(mPusher, False)

        If Stop_Button(0) Or SystemHalt Then Exit Function

        Return MeasureStock
    End Function
#End Region

#Region "SET HOME"
    Public Sub SET_HOME()
        Const MASTER As Integer = 0
        Dim bStat As Boolean

        If Demo Then Exit Sub
        If FabCancel Then Exit Sub
        If SMStop(MASTER, False) Then Exit Sub

        ' Sigma7 drives set the origin to the pusher's MinDim and repeat the call once if the
        ' position read back is not 0; other drives get the set-home trigger toggled off and on
        ' with 0.125 s pauses.
        If bIsSigma7 = True Then
            YasSetOrigin(mPusher, MinDim(mPusher))
            If SMPosition(mPusher, False) <> 0 Then
                YasSetOrigin(mPusher, MinDim(mPusher))
            End If
        Else
            bStat = YasTriggerSetHome(mPusher, False)
            Wait(0.125)
            bStat = YasTriggerSetHome(mPusher, True)
            Wait(0.125)
        End If

    End Sub
#End Region

#Region "READ_HOME"
    ''' <summary>
    ''' Gets material to the infeed eye before notch reading: prompts for material when the infeed
    ''' eye is clear, ejects when the outfeed eye is blocked and tries again, otherwise loads
    ''' material and waits for the operator until the infeed eye sees it. The outer loop repeats
    ''' only after a successful eject; the Axis argument is not read.
    ''' </summary>
    Public Sub READ_HOME(ByVal Axis As Integer)
        Dim WritePos(50) As String
        Dim strINPUT As String
        Dim bStat As Boolean

        If Demo Then Exit Sub

        Do

            If Not ReadEyeIN() Then
                'This Will Only Allow 10.5 Inches Of Stock Inside Of The Notcher 
                strINPUT = "INSERT MATERIAL"
                SetOptMsg(strINPUT)
                Do Until ReadEyeIN()
                    ' A "NO" reply is turned into a stop request, which ends the routine on the
                    ' next check.
                    If ReturnKeyStr = "NO" Then Stop_Button(0) = True
                    If Stop_Button(0) Then Exit Sub
                    If SMStop(0, False) Then Exit Sub
                    Call Wait(0.25)
                Loop
                close_frmoptmsg()
            End If

            ' A blocked outfeed eye is cleared by ejecting; a failed eject leaves the routine.
            If ReadEyeOUT() Then 'Eye out blocked. Eject material
                'Used to clear the eye out / Next time will be jam error
                bStat = EjectMaterial(False)
                If bStat Then
                    close_frmoptmsg()
                Else
                    Exit Sub
                End If
            Else
                'Eye in open eye out open Tell User To Load Material and just read the notch
                bStat = LoadMaterial() 'Load Material To Eye In
                If Not bStat Then Exit Sub 'Tell User To Load Material and just read the notch

                Do Until ReadEyeIN()

                    If ReadEyeOUT() Then 'eye out blocked.
                        WaitForContinue("EJECT MATERIAL UNDER ROLLER", Nothing)
                        If Stop_Button(0) Then Exit Sub
                        bStat = EjectMaterial(False)
                        If Not bStat Then Exit Sub
                    End If 'Adding proper eject sequence to the read part

                    WaitForContinue("PLEASE LOAD MATERIAL INTO MACHINE", Nothing)
                    If Stop_Button(0) Then Exit Sub

                Loop
                Exit Do
            End If

        Loop

    End Sub
#End Region

#Region "READ NOTCH"

    ''' <summary>
    ''' Moves the pusher to Position with SMMove and fires the notcher there, unless a stop or
    ''' cancel came during the move.
    ''' </summary>
    Public Sub READ_NOTCH(ByVal Position As Single)
        SMMove(Position, mPusher, False, False, 0, False)
        If Stop_Button(0) Then Exit Sub

        If FabCancel Then Exit Sub

        Call FireNotch()
    End Sub

#End Region

#Region "CLOSE_FRMOPTMSG"
    ''' <summary>
    ''' Disposing and clearing the default form instance makes the next reference to frmOPTMSG
    ''' create a fresh form.
    ''' </summary>
    Public Sub close_frmoptmsg()
        If Not frmOPTMSG Is Nothing Then
            frmOPTMSG.Dispose()
            frmOPTMSG = Nothing
        End If

    End Sub

#End Region

#Region "WAIT_FOR_CONTINUE"

    ''' <summary>
    ''' Shows Prompt on the default message form, blocks in FindContinue until the continue input,
    ''' then closes the form.
    ''' </summary>
    Public Sub WaitForContinue(ByVal Prompt As String, Optional ByVal BakColor As Color = Nothing)
        Dim optMsg As frmOPTMSG
        Dim WindowIDX As Short

        ' A Color left at Nothing equals Color.Empty, so the default becomes blue.
        If BakColor = Nothing Then BakColor = Color.Blue
        SetOptMsg(Prompt)
        optMsg = frmOPTMSG
        optMsg.lblMessageLabel.Text = Prompt & vbCrLf & "PRESS BUTTON TO CONTINUE"
        optMsg.lblMessageLabel.BackColor = BakColor
        ' Yellow and white backgrounds get black text; every other colour gets white.
        If BakColor = Color.Yellow Or BakColor = Color.White Then
            optMsg.lblMessageLabel.ForeColor = Color.Black
        Else
            optMsg.lblMessageLabel.ForeColor = Color.White
        End If
        optMsg.Show()
        optMsg = Nothing

        FindContinue()
        Call close_frmoptmsg()
    End Sub

#End Region

#Region "WAIT FOR INPUT"
    ''' <summary>
    ''' Shows Prompt with the input's name and blocks until that input is on, the stop button is
    ''' pressed, or Demo is set. InputNumber indexes INPUT_NAME and Input_Array by the position
    ''' order Load_Defaults used.
    ''' </summary>
    Public Sub WaitForInput(ByVal Prompt As String, ByVal InputNumber As Integer, Optional ByVal BakColor As Color = Nothing)
        Dim optMsg As frmOPTMSG
        Dim WindowIDX As Short

        If BakColor = Nothing Then BakColor = Color.Blue
        optMsg = frmOPTMSG
        optMsg.lblMessageLabel.Text = Prompt & vbCrLf & "WAITING FOR INPUT " & INPUT_NAME(InputNumber)
        optMsg.lblMessageLabel.BackColor = BakColor
        If BakColor = Color.Yellow Or BakColor = Color.White Then
            optMsg.lblMessageLabel.ForeColor = Color.Black
        Else
            optMsg.lblMessageLabel.ForeColor = Color.White
        End If
        optMsg.Show()
        optMsg = Nothing

        ' Blocks until the input is on, as FindContinue does for the continue switch.
        Read_Inputs()
        ' Inputs are re-read every 0.125 s.
        Do Until Input_Array(InputNumber) Or Stop_Button(0) Or Demo
            Wait(125 / 1000)
            Read_Inputs()
        Loop
        Call close_frmoptmsg()
    End Sub

#End Region

#Region "NULL OUPUTS"
    Public Sub NULL_OUTPUTS()

    End Sub

#End Region

#Region "Fab Notches"
    ''' <summary>
    ''' FabData's first character is both the notch type and the field separator; fields from 2 on
    ''' are distances added one after another to the pusher's current position. Each positive
    ''' distance fires a notch at that running position minus Notch_to_SawOut, unless the position
    ''' is within cut_size of current_stock_size. Zero or negative distances move the running
    ''' position but fire nothing.
    ''' </summary>
    Public Sub FabNotches(ByVal FabData As String, ByVal cut_size As Single, ByVal current_stock_size As Single)
        Dim NotchType As String
        Dim iCount As Integer
        Dim NotchDistance As Single

        current_position = SMPosition(mPusher, False)


        NotchType = Mid(FabData, 1, 1)

        For iCount = 2 To COUNT_(FabData, Asc(NotchType))
            NotchDistance = Val(EXTRACT_(FabData, iCount, NotchType))

            ' Cumulative, e.g. start 10 with distances 5 and 7 gives 15 then 22; with
            ' Notch_to_SawOut 2 the pusher goes to 13 and 20.
            current_position += (NotchDistance)
            If NotchDistance > 0 Then
                ' Skips notches near the stock end, e.g. stock 24 and cut_size 3: at 15 the gap is
                ' 9 and it notches, at 22 the gap is 2 and it is skipped.
                If Abs(current_stock_size - current_position) < cut_size Then
                Else
                    Call READ_NOTCH(current_position - Notch_to_SawOut)
                    If FabCancel Then GoTo SKIP_OUT
                End If
            End If
            If Stop_Button(0) Then GoTo SKIP_OUT
            If FabCancel Then GoTo SKIP_OUT

        Next iCount
SKIP_OUT:

    End Sub

#End Region

End Module
