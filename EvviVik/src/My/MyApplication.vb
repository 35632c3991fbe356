' Startup prepares the machine program before any screen is used. It sets capability flags from
' RhinoVersion, opens DataDB with a connection string chosen by computer name, and updates the
' tables. DefineSettings then turns the named rows of the Outputs, Inputs and MotorSettings tables
' into the global I/O and motor numbers, so the database must be open and RhinoVersion set before
' it runs. After that come the start log, the defaults, the EULA and update checks, and, outside
' demo mode, controller initialization and homing. DefineSettingsold assigns fixed numbers per
' version without reading the database.
Option Strict Off
Option Explicit On

Namespace My
Partial Friend Class MyApplication

    ''' <summary>
    ''' Runs once before the main form is shown. Every step reads or writes the shared modTPSGlobals
    ''' state, so the order of the blocks below matters.
    ''' </summary>
    Private Sub MyApplication_Startup(sender As Object, e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
        ' Any runtime error in the handler jumps to Startup_Error, which shows the message and
        ' ends the program, so startup never goes on half configured.
        On Error GoTo Startup_Error

        Dim pDllHosts() As Process
        Dim i As Integer


        ' GetProcessesByName returns an empty array when no process matches, and then the loop
        ' body never runs.
        pDllHosts = Process.GetProcessesByName("dllhost")

        If pDllHosts.Count > 0 Then
            For i = 0 To pDllHosts.Count - 1
                ' Refresh drops the cached property values of each Process object, so later reads
                ' of those objects return current data.
                pDllHosts(i).Refresh()
            Next
        End If

        ' Runs before the version flags are derived and before the database connection is opened.
        ReadMachineSettings()

        ' These defaults apply to any RhinoVersion not listed in the Select below; v1800, for
        ' example, keeps bHasDrills True. The Select never touches bIs1400, bIsSigma7 or NOTCHER
        ' for unlisted versions, so those keep their earlier values.
        modTPSGlobals.bHasDrills = True
        modTPSGlobals.bHasMiter = False
        modTPSGlobals.Is600 = False
        ' Every listed version clears bHasDrills, and only v1350 sets bHasMiter. bIsSigma7 is True
        ' for v900_3, v900_4, v900_5 and v1350. NOTCHER is set for v900_5 and v900_2_5 and is
        ' never cleared here.
        Select Case modTPSGlobals.RhinoVersion
            Case modTPSGlobals.RV.v600, modTPSGlobals.RV.v600_2, modTPSGlobals.RV.v600_3
                modTPSGlobals.bHasMiter = False
                modTPSGlobals.bIs1400 = False
                modTPSGlobals.bIsSigma7 = False
                modTPSGlobals.bHasDrills = False
            Case modTPSGlobals.RV.v900, modTPSGlobals.RV.v900_2
                modTPSGlobals.bHasMiter = False
                modTPSGlobals.bIs1400 = False
                modTPSGlobals.bHasDrills = False
                modTPSGlobals.bIsSigma7 = False
            Case modTPSGlobals.RV.v900_3, modTPSGlobals.RV.v900_4
                modTPSGlobals.bHasMiter = False
                modTPSGlobals.bIs1400 = False
                modTPSGlobals.bHasDrills = False
                modTPSGlobals.bIsSigma7 = True
            Case modTPSGlobals.RV.v900_5
                modTPSGlobals.bHasMiter = False
                modTPSGlobals.bIs1400 = False
                modTPSGlobals.bHasDrills = False
                modTPSGlobals.bIsSigma7 = True
                modTPSGlobals.NOTCHER = True
            Case modTPSGlobals.RV.v900_2_5
                modTPSGlobals.bHasMiter = False
                modTPSGlobals.bIs1400 = False
                modTPSGlobals.bHasDrills = False
                modTPSGlobals.bIsSigma7 = False
                modTPSGlobals.NOTCHER = True
            ' The bevel axes are driven only through the Sigma7 controller (YasSetOrigin and the
            ' bevel cases of the Yas* calls).
            Case modTPSGlobals.RV.v1350
                modTPSGlobals.bHasMiter = True
                modTPSGlobals.bIs1400 = False
                modTPSGlobals.bHasDrills = False
                modTPSGlobals.bIsSigma7 = True
        End Select

        ' The upper-cased computer name picks the DataDB connection string, and Select Case takes
        ' the first Case that matches. The named development computers attach the local
        ' EvviVik.mdf file, and any other computer takes Case Else.
        Select Case My.Computer.Name.ToUpper
            Case "DEV-PC1"
                ' Listed development computers attach the EvviVik.mdf file from the
                ' application folder to a local SQL Express instance.
                OpenDatabase(DataDB, "Data Source=.\SQLEXPRESS2014;AttachDbFilename=" & GetAppPath() & "\EvviVik.mdf;Integrated Security=True;Connect Timeout=30;User Instance=True")
            Case "DEV-PC2", "DEV-PC3"
                OpenDatabase(DataDB, "Data Source=.\SQLEXPRESS2014;AttachDbFilename=" & GetAppPath() & "\EvviVik.mdf;Integrated Security=True;Connect Timeout=30;User Instance=True")
            Case "DEV-PC4", "DEV-PC5"
                OpenDatabase(DataDB, "Data Source=.\SQLEXPRESS2014;AttachDbFilename=" & GetAppPath() & "\EvviVik.mdf;Integrated Security=True;Connect Timeout=30;User Instance=True")
            Case "DEV-PC6"
                OpenDatabase(DataDB, "Data Source=.\SQLEXPRESS;AttachDbFilename=" & GetAppPath() & "\EvviVik.mdf;Integrated Security=True;Connect Timeout=30;User Instance=True")
            Case "DEV-PC7"
                OpenDatabase(DataDB, "Data Source=SQLOLEDB.1;Password=<password>;Persist Security Info=True;User ID=dbuser;Initial Catalog=RHINO1100;Data Source=DEV-PC7\SQLEXPRESS")
            Case "DEV-PC8", "DEV-PC6"
                OpenDatabase(DataDB, "Data Source=.\SQLEXPRESS;AttachDbFilename=" & GetAppPath() & "\EvviVik.mdf;Integrated Security=True;Connect Timeout=30;User Instance=True")
            Case Else
                ' Case Else connects to the SQLEXPRESS instance named after this computer with the
                ' EvviVik catalog. It is also the only branch that maximizes frmMain and removes
                ' its border, so unlisted computers run full screen while the listed ones keep a
                ' normal window.
                OpenDatabase(DataDB, "Data Source=SQLOLEDB.1;Password=<password>;Persist Security Info=True;User ID=Rhino;Initial Catalog=EvviVik;Data Source=" & My.Computer.Name & "\SQLEXPRESS")
                frmMain.WindowState = FormWindowState.Maximized
                frmMain.FormBorderStyle = FormBorderStyle.None
        End Select

        ' Runs after the connection is opened and before DefineSettings reads the Outputs, Inputs
        ' and MotorSettings tables.
        UpdateDatabaseTables()

        ' Set defaults

        DefineSettings()

        ' Open log file
        Dim u As Short
        ' FreeFile returns a file number not in use; Append creates START_STOP.Log when it does
        ' not yet exist.
        u = FreeFile()
        FileOpen(u, My.Application.Info.DirectoryPath & "\START_STOP.Log", OpenMode.Append)

        ' LOF gives the open file's length in bytes. Once the log is past 100000 bytes it is
        ' closed, deleted and reopened empty. A 100050-byte log, for example, is replaced by a new
        ' file holding only this start line.
        If LOF(u) > 100000 Then
            FileClose(u)
            Kill(My.Application.Info.DirectoryPath & "\START_STOP.Log")
            FileOpen(u, My.Application.Info.DirectoryPath & "\START_STOP.Log", OpenMode.Append)
        End If
        ' Appends one line of the form "Start: <date> @ <time>" for this run.
        PrintLine(u, "Start: " & Today() & " @ " & TimeOfDay)
        FileClose(u)

        modCFunctions.C_SETUP_BUF(BufPtr)

        ' Dir returns an empty string when the file is missing. Only the presence of
        ' ini\SmartFab.ini matters here; its content is not read, and SmartFabFlag is never
        ' cleared in this handler.
        If Dir(My.Application.Info.DirectoryPath & "\ini\SmartFab.ini") <> "" Then
            modTPSGlobals.SmartFabFlag = True

        End If

        'Load default settings
        Call Load_Defaults()

        ' load the first screen on the stack
        ScreenStack.Push(ShowScreenTypes.MainMenu)

        If My.Computer.Name.ToUpper = "DEV-PC1" Or My.Computer.Name.ToUpper = "DEV-PC2" Then modTPSGlobals.Demo = True

        modTPSGlobals.Demo = False
        ' ShowDialog is modal, so startup waits here until the EULA form closes.
        If Not modTPSGlobals.bAskedEULA Then
            frmEULA.ShowDialog()
        End If

        ' The version check reads the SystemSettings row for this machine number. dv.Item(0) needs
        ' at least one row; with none, the error handler shows the message and ends the program.
        If modTPSGlobals.bCheckForUpdate Then
            Dim dv As DataView, curversion As System.Version
            dv = GetDataView("SELECT * FROM SystemSettings WHERE MachineNumber = " & CInt(modTPSGlobals.RhinoVersion), DataDB)
            curversion = My.Application.Info.Version
            If NullCheckStr(dv.Item(0)("LastVersion")) <> "" Then
                Dim lastversion As System.Version
                ' New Version throws on a malformed string, which also goes to Startup_Error and
                ' ends the program.
                lastversion = New Version(dv.Item(0)("LastVersion").ToString())
                If curversion <> lastversion Then
                    modGoogle.GetCustomerData(True)
                End If
            Else
                modGoogle.GetCustomerData(True)
            End If

            ' UpdateUrgency is refreshed every time bCheckForUpdate is set, whether or not the
            ' version changed.
            modTPSGlobals.UpdateUrgency = modGoogle.CheckForUpdate()

        End If
        ' In demo mode only the panel colour changes. Controller initialization, the parameter
        ' check, I/O setup and homing are all skipped.
        If modTPSGlobals.Demo Then
            frmMain.ctlMainMenu1.SSPanel4.BackColor = Color.Gold
        Else
            ' Initialization runs before the bWriteParameters check, so the program only ends
            ' after the controller has been set up.
            YASKAWA.InitializeYaskawa()

            ' When bWriteParameters is True the operator sees the message, and End stops the
            ' process at once, so homing is never reached in that run.
            If modTPSGlobals.bWriteParameters Then
                Dim xmsg As String
                xmsg = "PROGRAM WILL NOW CLOSE, BE SURE TO RESTART MACHINE AND SET WRITEPARAMETERS TO FALSE IN MACHINESETTINGS"
                OPTMSG(xmsg)
                End
            End If

            ' Forces MoxaIO on for v900_2 and v900_2_5. Nothing here clears it, so a True value
            ' set earlier also stays for other versions.
            If modTPSGlobals.RhinoVersion = RV.v900_2 Or modTPSGlobals.RhinoVersion = RV.v900_2_5 Then modTPSGlobals.MoxaIO = True

            If modTPSGlobals.MoxaIO Then
                'intialize Moxa 
                MXinitialize()
            End If
            If modTPSGlobals.Demo Then
                frmMain.ctlMainMenu1.SSPanel4.BackColor = Color.Gold
            Else
                ' This comparison relies on the numeric order of the RV values. Every model at or
                ' above v1800 is homed directly, and lower models open the Home Axis screen
                ' first.
                If RhinoVersion >= RV.v1800 Then
                    ' Versions at or above v1800 home here without operator input.
                    Call SET_HOME
                Else
                    ' Lower versions open the Home Axis screen instead, so homing waits for that
                    ' screen.
                    ShowScreen(ShowScreenTypes.HomeAxis, True)
                End If
            End If
        End If
        Exit Sub
' The shared error exit shows Err.Description and then End terminates the application.
Startup_Error:
        SafelyDisplayError(Err.Description)
        End


    End Sub

    ''' <summary>
    ''' Each name lookup uses DataView.Find on the sorted name column. Find returns a row index for
    ''' an exact match on the whole key, or -1, so "NOTCH" does not match "NOTCHER". Aliases for one
    ''' global are checked in order and each match overwrites the last, so the last alias present
    ''' wins. Output and input numbers are stored one-based in the tables and become zero-based by
    ''' subtracting 1, while motor numbers are copied unchanged. A name missing from the table
    ''' leaves its global at its earlier value.
    ''' </summary>
    Public Sub DefineSettings()

        ' Errors go to DefineSettings_Error, which shows the message and returns. Startup then
        ' continues with only the globals assigned before the failure.
        On Error GoTo DefineSettings_Error

        Dim tmpdv As DataView

        Dim idx As Integer

        ' Only rows whose MachineNumber equals the integer value of RhinoVersion are read.
        tmpdv = GetDataView("SELECT * FROM Outputs WHERE MachineNumber = " & CInt(modTPSGlobals.RhinoVersion), DataDB)

        idx = 0

        ' Find searches the Sort key, so this Sort must come before any Find; without a sort order
        ' Find throws.
        tmpdv.Sort = "OutputName"

        ' CLAMP FAB IN
        idx = tmpdv.Find("CLAMP FAB IN")

        If idx <> -1 Then
            ' Worked example: an OutputNumber of 3 gives CLAMP_F_IN = 2. A later "V-CLAMP FAB IN"
            ' or "CLAMP_F_IN" row replaces that value.
            CLAMP_F_IN = NullCheckNum(tmpdv(idx)("OutputNumber")) - 1
        End If

        idx = tmpdv.Find("V-CLAMP FAB IN")

        If idx <> -1 Then
            CLAMP_F_IN = NullCheckNum(tmpdv(idx)("OutputNumber")) - 1
        End If

        idx = tmpdv.Find("CLAMP_F_IN")

        If idx <> -1 Then
            CLAMP_F_IN = NullCheckNum(tmpdv(idx)("OutputNumber")) - 1
        End If

        ' CLAMP FAB OUT
        idx = tmpdv.Find("CLAMP FAB OUT")

        If idx <> -1 Then
            CLAMP_F_OUT = NullCheckNum(tmpdv(idx)("OutputNumber")) - 1
        End If

        idx = tmpdv.Find("V-CLAMP FAB OUT")

        If idx <> -1 Then
            CLAMP_F_OUT = NullCheckNum(tmpdv(idx)("OutputNumber")) - 1
        End If

        idx = tmpdv.Find("CLAMP_F_OUT")

        If idx <> -1 Then
            CLAMP_F_OUT = NullCheckNum(tmpdv(idx)("OutputNumber")) - 1
        End If

        ' CLAMP SAW IN
        idx = tmpdv.Find("V-CLAMP SAW IN")

        If idx <> -1 Then
            CLAMP_SAW_IN = NullCheckNum(tmpdv(idx)("OutputNumber")) - 1
        End If

        idx = tmpdv.Find("V-CLAMP SAW OUT")

        If idx <> -1 Then
            CLAMP_SAW_OUT = NullCheckNum(tmpdv(idx)("OutputNumber")) - 1
        End If

        idx = tmpdv.Find("V-CLAMP SAW")

        If idx <> -1 Then
            ' "V-CLAMP SAW" is a different key from "CLAMP SAW"; both feed CLAMP_SAW, and the
            ' plain forms checked below take precedence.
            CLAMP_SAW = NullCheckNum(tmpdv(idx)("OutputNumber")) - 1
        End If

        'END VBERTTICAL CLAMPS
        idx = tmpdv.Find("CLAMP IN")

        ' "CLAMP IN" is checked after the V-CLAMP aliases and feeds CLAMP_SAW_IN, so it overrides
        ' "V-CLAMP SAW IN" when both exist.
        If idx <> -1 Then
            CLAMP_SAW_IN = NullCheckNum(tmpdv(idx)("OutputNumber")) - 1
        End If

        idx = tmpdv.Find("CLAMP_SAW_IN")

        If idx <> -1 Then
            CLAMP_SAW_IN = NullCheckNum(tmpdv(idx)("OutputNumber")) - 1
        End If

        idx = tmpdv.Find("CLAMP_SAW_OUT")

        If idx <> -1 Then
            CLAMP_SAW_OUT = NullCheckNum(tmpdv(idx)("OutputNumber")) - 1
        End If
        idx = tmpdv.Find("CLAMP SAW")

        If idx <> -1 Then
            CLAMP_SAW = NullCheckNum(tmpdv(idx)("OutputNumber")) - 1
        End If

        idx = tmpdv.Find("CLAMP_SAW")

        If idx <> -1 Then
            CLAMP_SAW = NullCheckNum(tmpdv(idx)("OutputNumber")) - 1
        End If

        ' ROLL FAB IN
        idx = tmpdv.Find("ROLLER FAB IN")

        If idx <> -1 Then
            ROLL_F_IN = NullCheckNum(tmpdv(idx)("OutputNumber")) - 1
        End If
        idx = tmpdv.Find("H-CLAMP FAB IN")

        If idx <> -1 Then
            ' The H-CLAMP aliases feed the ROLL_ globals. The underscore names checked last have
            ' the final say for each of them.
            ROLL_F_IN = NullCheckNum(tmpdv(idx)("OutputNumber")) - 1
        End If
        idx = tmpdv.Find("ROLL_F_IN")

        If idx <> -1 Then
            ROLL_F_IN = NullCheckNum(tmpdv(idx)("OutputNumber")) - 1
        End If
        ' ROLL FAB OUT
        idx = tmpdv.Find("ROLLER FAB OUT")

        If idx <> -1 Then
            ROLL_F_OUT = NullCheckNum(tmpdv(idx)("OutputNumber")) - 1
        End If

        idx = tmpdv.Find("H-CLAMP FAB OUT")

        If idx <> -1 Then
            ROLL_F_OUT = NullCheckNum(tmpdv(idx)("OutputNumber")) - 1
        End If
        idx = tmpdv.Find("ROLL_F_OUT")

        If idx <> -1 Then
            ROLL_F_OUT = NullCheckNum(tmpdv(idx)("OutputNumber")) - 1
        End If

        ' ROLL SAW IN
        idx = tmpdv.Find("ROLLER SAW IN")

        If idx <> -1 Then
            ROLL_S_IN = NullCheckNum(tmpdv(idx)("OutputNumber")) - 1
        End If

        idx = tmpdv.Find("H-CLAMP SAW IN")

        If idx <> -1 Then
            ROLL_S_IN = NullCheckNum(tmpdv(idx)("OutputNumber")) - 1
        End If

        idx = tmpdv.Find("ROLL_S_IN")

        If idx <> -1 Then
            ROLL_S_IN = NullCheckNum(tmpdv(idx)("OutputNumber")) - 1
        End If

        ' ROLL SAW OUT
        idx = tmpdv.Find("ROLLER SAW OUT")

        If idx <> -1 Then
            ROLL_S_OUT = NullCheckNum(tmpdv(idx)("OutputNumber")) - 1
        End If

        idx = tmpdv.Find("H-CLAMP SAW OUT")

        If idx <> -1 Then
            ROLL_S_OUT = NullCheckNum(tmpdv(idx)("OutputNumber")) - 1
        End If

        idx = tmpdv.Find("ROLL_S_OUT")

        If idx <> -1 Then
            ROLL_S_OUT = NullCheckNum(tmpdv(idx)("OutputNumber")) - 1
        End If

        ' DUST
        idx = tmpdv.Find("DUST")

        If idx <> -1 Then
            ' DUST can come from "DUST", "DUST OFF" or "BLOW OFF"; "BLOW OFF" wins when more than
            ' one is present.
            DUST = NullCheckNum(tmpdv(idx)("OutputNumber")) - 1
        End If

        idx = tmpdv.Find("DUST OFF")

        If idx <> -1 Then
            DUST = NullCheckNum(tmpdv(idx)("OutputNumber")) - 1
        End If

        idx = tmpdv.Find("BLOW OFF")

        If idx <> -1 Then
            DUST = NullCheckNum(tmpdv(idx)("OutputNumber")) - 1
        End If

        ' OIL SAW
        idx = tmpdv.Find("OIL")

        If idx <> -1 Then
            OIL_SAW = NullCheckNum(tmpdv(idx)("OutputNumber")) - 1
        End If

        idx = tmpdv.Find("OIL SAW")

        If idx <> -1 Then
            OIL_SAW = NullCheckNum(tmpdv(idx)("OutputNumber")) - 1
        End If

        idx = tmpdv.Find("OIL_SAW")

        If idx <> -1 Then
            OIL_SAW = NullCheckNum(tmpdv(idx)("OutputNumber")) - 1
        End If

        idx = tmpdv.Find("OIL_BEVEL")

        If idx <> -1 Then
            ' Three spellings of the bevel oil output feed OIL_Bevel, and "OILBEVEL" takes
            ' precedence.
            OIL_Bevel = NullCheckNum(tmpdv(idx)("OutputNumber")) - 1
        End If

        idx = tmpdv.Find("OIL BEVEL")

        If idx <> -1 Then
            OIL_Bevel = NullCheckNum(tmpdv(idx)("OutputNumber")) - 1
        End If

        idx = tmpdv.Find("OILBEVEL")

        If idx <> -1 Then
            OIL_Bevel = NullCheckNum(tmpdv(idx)("OutputNumber")) - 1
        End If
        ' OIL TOP
        idx = tmpdv.Find("OIL TOP")

        If idx <> -1 Then
            OIL_TOP = NullCheckNum(tmpdv(idx)("OutputNumber")) - 1
        End If
        ' OIL FRONT
        idx = tmpdv.Find("OIL FRONT")

        If idx <> -1 Then
            OIL_FNT = NullCheckNum(tmpdv(idx)("OutputNumber")) - 1
        End If

        ' OIL BOTTOM
        idx = tmpdv.Find("OIL BOTTOM")

        If idx <> -1 Then
            OIL_BTM = NullCheckNum(tmpdv(idx)("OutputNumber")) - 1
        End If

        ' OIL BACK
        idx = tmpdv.Find("OIL BACK")

        If idx <> -1 Then
            OIL_BACK = NullCheckNum(tmpdv(idx)("OutputNumber")) - 1
        End If

        ' YELLOW LIGHT
        idx = tmpdv.Find("YELLOW LIGHT")

        If idx <> -1 Then
            YELLOW_LIGHT = NullCheckNum(tmpdv(idx)("OutputNumber")) - 1
        End If

        idx = tmpdv.Find("YELLOW_LIGHT")

        If idx <> -1 Then
            YELLOW_LIGHT = NullCheckNum(tmpdv(idx)("OutputNumber")) - 1
        End If

        ' GREEN LIGHT
        idx = tmpdv.Find("GREEN LIGHT")

        If idx <> -1 Then
            GREEN_LIGHT = NullCheckNum(tmpdv(idx)("OutputNumber")) - 1
        End If

        idx = tmpdv.Find("GREEN_LIGHT")

        If idx <> -1 Then
            GREEN_LIGHT = NullCheckNum(tmpdv(idx)("OutputNumber")) - 1
        End If

        ' SAW_EXTEND
        idx = tmpdv.Find("EXTEND")

        If idx <> -1 Then
            ' "EXTEND" and "SAW_EXTEND" both set SAW_EXTEND, and the underscore form wins.
            SAW_EXTEND = NullCheckNum(tmpdv(idx)("OutputNumber")) - 1
        End If

        idx = tmpdv.Find("SAW_EXTEND")

        If idx <> -1 Then
            SAW_EXTEND = NullCheckNum(tmpdv(idx)("OutputNumber")) - 1
        End If

        ' CONVEYOR LIFT
        idx = tmpdv.Find("CONVEYOR LIFT")

        If idx <> -1 Then
            CONV_LIFT = NullCheckNum(tmpdv(idx)("OutputNumber")) - 1
        End If

        idx = tmpdv.Find("CONV_LIFT")

        If idx <> -1 Then
            CONV_LIFT = NullCheckNum(tmpdv(idx)("OutputNumber")) - 1
        End If

        ' PLUNGER
        idx = tmpdv.Find("PLUNGER")

        If idx <> -1 Then
            PLUNGER = NullCheckNum(tmpdv(idx)("OutputNumber")) - 1
        End If

        'TENSION ROLLER in
        idx = tmpdv.Find("TENSION ROLLER IN")

        If idx <> -1 Then
            TENSION_ROLLER_IN = NullCheckNum(tmpdv(idx)("OutputNumber")) - 1
        End If

        idx = tmpdv.Find("TENSION_ROLLER")

        If idx <> -1 Then
            TENSION_ROLLER_IN = NullCheckNum(tmpdv(idx)("OutputNumber")) - 1
        End If

        'TENSION ROLLER out
        idx = tmpdv.Find("TENSION ROLLER OUT")

        If idx <> -1 Then
            TENSION_ROLLER_OUT = NullCheckNum(tmpdv(idx)("OutputNumber")) - 1
        End If

        idx = tmpdv.Find("TENSION ROLLER")

        If idx <> -1 Then
            TENSION_ROLLER_IN = NullCheckNum(tmpdv(idx)("OutputNumber")) - 1
        End If

        'TRAP DOOR
        idx = tmpdv.Find("TRAP DOOR")

        If idx <> -1 Then
            TRAP_DOOR = NullCheckNum(tmpdv(idx)("OutputNumber")) - 1
        End If

        idx = tmpdv.Find("SAW_EXTEND")

        If idx <> -1 Then
            SAW_EXTEND = NullCheckNum(tmpdv(idx)("OutputNumber")) - 1
        End If

        ' BLOW OFF FAB
        idx = tmpdv.Find("BLOW OFF FAB")

        If idx <> -1 Then
            ' DUST_FAB and DUST_MITER can be replaced by the "BLOW OFF 1" and "BLOW OFF 2" rows
            ' checked further down.
            DUST_FAB = NullCheckNum(tmpdv(idx)("OutputNumber")) - 1
        End If

        ' BLOW OFF SAW
        idx = tmpdv.Find("BLOW OFF SAW")

        If idx <> -1 Then
            DUST_MITER = NullCheckNum(tmpdv(idx)("OutputNumber")) - 1
        End If

        idx = tmpdv.Find("BLOW OFF MITER")

        If idx <> -1 Then
            DUST_MITER = NullCheckNum(tmpdv(idx)("OutputNumber")) - 1
        End If

        idx = tmpdv.Find("BLOW OFF BEVEL")

        If idx <> -1 Then
            DUST_BEVEL = NullCheckNum(tmpdv(idx)("OutputNumber")) - 1
        End If

        idx = tmpdv.Find("BLOW OFF 1")

        If idx <> -1 Then
            ' A "BLOW OFF 1" row overrides any "BLOW OFF FAB" value, just as "BLOW OFF 2" does for
            ' the saw and miter entries.
            DUST_FAB = NullCheckNum(tmpdv(idx)("OutputNumber")) - 1
        End If

        idx = tmpdv.Find("BLOW OFF 2")

        If idx <> -1 Then
            DUST_MITER = NullCheckNum(tmpdv(idx)("OutputNumber")) - 1
        End If

        ' SAW MOTOR OUTPUTS
        idx = tmpdv.Find("SAW MOTOR")

        If idx <> -1 Then
            SAW_MOTOR_OUTPUT = NullCheckNum(tmpdv(idx)("OutputNumber")) - 1
        End If

        idx = tmpdv.Find("SAW_OUT")

        If idx <> -1 Then
            SAW_OUT = NullCheckNum(tmpdv(idx)("OutputNumber")) - 1
        End If

        idx = tmpdv.Find("SAW_IN")

        If idx <> -1 Then
            SAW_IN = NullCheckNum(tmpdv(idx)("OutputNumber")) - 1
        End If

        ' NOTCHER MOTOR OUTPUT
        idx = tmpdv.Find("NOTCH")

        If idx <> -1 Then
            NOTCHER_OUTPUT = NullCheckNum(tmpdv(idx)("OutputNumber")) - 1
        End If

        ' The outputs view is disposed before the same variable is reused for the Inputs query.
        tmpdv.Dispose()

        tmpdv = Nothing

        ' INPUTS
        ' SET INPUTS
        tmpdv = GetDataView("SELECT * FROM Inputs WHERE MachineNumber = '" & CInt(modTPSGlobals.RhinoVersion) & "'", DataDB)

        ' Inputs are keyed by InputName, and Find needs this sort just as it did for Outputs.
        tmpdv.Sort = "InputName"

        idx = tmpdv.Find("CONVEYOR ESTOP")

        If idx <> -1 Then
            ' Input numbers go through NullCheckLong and are also converted to zero-based.
            ' "CONVEYOR CURTAIN" overrides "CONVEYOR ESTOP".
            CONVEYOR_CURTAIN = NullCheckLong(tmpdv(idx)("InputNumber")) - 1
        End If
        idx = tmpdv.Find("CONVEYOR CURTAIN")

        If idx <> -1 Then
            CONVEYOR_CURTAIN = NullCheckLong(tmpdv(idx)("InputNumber")) - 1
        End If

        idx = tmpdv.Find("CONTINUE")

        If idx <> -1 Then
            CONTINU = NullCheckLong(tmpdv(idx)("InputNumber")) - 1
        End If

        idx = tmpdv.Find("ADVANCE")

        If idx <> -1 Then
            ADVANCE = NullCheckLong(tmpdv(idx)("InputNumber")) - 1
        End If

        idx = tmpdv.Find("CONVEYOR")

        If idx <> -1 Then
            ' "CONVEYOR" and "CONVEYOR FULL" are exact, separate keys, and the FULL row wins when
            ' both exist.
            CONVEYOR = NullCheckLong(tmpdv(idx)("InputNumber")) - 1
        End If

        idx = tmpdv.Find("CONVEYOR FULL")

        If idx <> -1 Then
            CONVEYOR = NullCheckLong(tmpdv(idx)("InputNumber")) - 1
        End If

        idx = tmpdv.Find("MOTOR ON")

        If idx <> -1 Then
            MOTOR_ON = NullCheckLong(tmpdv(idx)("InputNumber")) - 1
        End If

        idx = tmpdv.Find("MOTOR_ON")

        If idx <> -1 Then
            MOTOR_ON = NullCheckLong(tmpdv(idx)("InputNumber")) - 1
        End If

        idx = tmpdv.Find("OIL LOW")

        If idx <> -1 Then
            OIL_LOW = NullCheckLong(tmpdv(idx)("InputNumber")) - 1
        End If

        idx = tmpdv.Find("OIL_LOW")

        If idx <> -1 Then
            OIL_LOW = NullCheckLong(tmpdv(idx)("InputNumber")) - 1
        End If

        ' EYE IN
        idx = tmpdv.Find("EYE IN")

        If idx <> -1 Then
            EYE_SAW_IN = NullCheckLong(tmpdv(idx)("InputNumber")) - 1
        End If

        idx = tmpdv.Find("EYE SAW IN")

        If idx <> -1 Then
            EYE_SAW_IN = NullCheckLong(tmpdv(idx)("InputNumber")) - 1
        End If

        idx = tmpdv.Find("EYE_SAW_IN")

        If idx <> -1 Then
            EYE_SAW_IN = NullCheckLong(tmpdv(idx)("InputNumber")) - 1
        End If

        idx = tmpdv.Find("EYE_SAW_OUT")

        If idx <> -1 Then
            ' For EYE_SAW_OUT the underscore alias is checked first, so "EYE OUT" and then "EYE
            ' SAW OUT" override it. This is the reverse of EYE_SAW_IN, where the underscore form
            ' is checked last.
            EYE_SAW_OUT = NullCheckLong(tmpdv(idx)("InputNumber")) - 1
        End If


        idx = tmpdv.Find("EYE FAB IN")

        If idx <> -1 Then
            EYE_FAB_IN = NullCheckLong(tmpdv(idx)("InputNumber")) - 1
        End If

        ' EYE OUT
        idx = tmpdv.Find("EYE OUT")

        If idx <> -1 Then
            EYE_SAW_OUT = NullCheckLong(tmpdv(idx)("InputNumber")) - 1
        End If

        idx = tmpdv.Find("EYE SAW OUT")

        If idx <> -1 Then
            EYE_SAW_OUT = NullCheckLong(tmpdv(idx)("InputNumber")) - 1
        End If

        idx = tmpdv.Find("EYE FAB OUT")

        If idx <> -1 Then
            EYE_FAB_OUT = NullCheckLong(tmpdv(idx)("InputNumber")) - 1
        End If

        'SAW_DOWN
        idx = tmpdv.Find("SAW_DOWN")

        If idx <> -1 Then
            SAW_DOWN = NullCheckLong(tmpdv(idx)("InputNumber")) - 1
        End If

        'SAW_LOW
        idx = tmpdv.Find("SAW_LOW")

        If idx <> -1 Then
            SAW_LOW = NullCheckLong(tmpdv(idx)("InputNumber")) - 1
        End If

        'SAW_MID
        idx = tmpdv.Find("SAW_MID")

        If idx <> -1 Then
            SAW_MID = NullCheckLong(tmpdv(idx)("InputNumber")) - 1
        End If

        'SAW_UP
        idx = tmpdv.Find("SAW_HIGH")

        If idx <> -1 Then
            ' The "SAW_HIGH" input fills the SAW_UP global.
            SAW_UP = NullCheckLong(tmpdv(idx)("InputNumber")) - 1
        End If

        idx = tmpdv.Find("SAW_AT_SPEED")

        If idx <> -1 Then
            SAW_AT_SPEED = NullCheckLong(tmpdv(idx)("InputNumber")) - 1
        End If

        'EYE_IN
        idx = tmpdv.Find("EYE_IN")

        If idx <> -1 Then
            ' EYE_IN and EYE_OUT are separate globals from the EYE_SAW_ and EYE_FAB_ ones, filled
            ' only by their exact underscore names.
            EYE_IN = NullCheckLong(tmpdv(idx)("InputNumber")) - 1
        End If

        'EYE_OUT
        idx = tmpdv.Find("EYE_OUT")

        If idx <> -1 Then
            EYE_OUT = NullCheckLong(tmpdv(idx)("InputNumber")) - 1
        End If

        tmpdv.Dispose()

        tmpdv = Nothing

        'MotorSettings
        Dim dvM As DataView
        ' Motor rows are keyed by lower-case motor_name. motor_number is copied without the
        ' minus-one conversion used for inputs and outputs.
        dvM = GetDataView("SELECT * FROM MotorSettings WHERE MachineNumber = " & CInt(modTPSGlobals.RhinoVersion), DataDB)
        dvM.Sort = "motor_name"



        idx = dvM.Find("pusher")

        If idx <> -1 Then
            mPusher = NullCheckLong(dvM(idx)("motor_number"))
        End If

        idx = dvM.Find("roller")

        If idx <> -1 Then
            ' A "roller" row replaces any "pusher" value in mPusher, because it is checked second.
            mPusher = NullCheckLong(dvM(idx)("motor_number"))
        End If
        'TOP MOTORS
        idx = dvM.Find("topz")

        If idx <> -1 Then
            mTZ = NullCheckLong(dvM(idx)("motor_number"))
        End If

        idx = dvM.Find("topx")

        If idx <> -1 Then
            mTX = NullCheckLong(dvM(idx)("motor_number"))
        End If

        idx = dvM.Find("topy")

        If idx <> -1 Then
            mTY = NullCheckLong(dvM(idx)("motor_number"))
        End If
        'FRONT MOTORS
        idx = dvM.Find("frontx")

        If idx <> -1 Then
            mFX = NullCheckLong(dvM(idx)("motor_number"))
        End If

        idx = dvM.Find("frontz")

        If idx <> -1 Then
            mFZ = NullCheckLong(dvM(idx)("motor_number"))
        End If

        idx = dvM.Find("fronty")

        If idx <> -1 Then
            mFY = NullCheckLong(dvM(idx)("motor_number"))
        End If
        'BOTTOM MOTORS
        idx = dvM.Find("bottomz")

        If idx <> -1 Then
            mBZ = NullCheckLong(dvM(idx)("motor_number"))
        End If

        idx = dvM.Find("bottomx")

        If idx <> -1 Then
            mBX = NullCheckLong(dvM(idx)("motor_number"))
        End If

        idx = dvM.Find("bottomy")

        If idx <> -1 Then
            mBY = NullCheckLong(dvM(idx)("motor_number"))
        End If
        idx = dvM.Find("conveyor")

        If idx <> -1 Then
            mConveyor = NullCheckLong(dvM(idx)("motor_number"))
        End If


        idx = dvM.Find("drill_top")

        If idx <> -1 Then
            ' The drill entries fill the DRILL_TOP, DRILL_FNT and DRILL_BTM globals from
            ' MotorSettings rather than from Outputs.
            DRILL_TOP = NullCheckLong(dvM(idx)("motor_number"))
        End If

        idx = dvM.Find("drill_front")

        If idx <> -1 Then
            DRILL_FNT = NullCheckLong(dvM(idx)("motor_number"))
        End If

        idx = dvM.Find("drill_bottom")

        If idx <> -1 Then
            DRILL_BTM = NullCheckLong(dvM(idx)("motor_number"))
        End If

        idx = dvM.Find("saw_motor")

        If idx <> -1 Then
            SAW_MOTOR = NullCheckLong(dvM(idx)("motor_number"))
        End If

        idx = dvM.Find("stroke")

        If idx <> -1 Then
            mStroke = NullCheckLong(dvM(idx)("motor_number"))
        End If

        idx = dvM.Find("angle")

        If idx <> -1 Then
            ' The "angle" motor fills mMiter. The bevel rows below fill mBevelStroke, mBevel and
            ' mBevelDrive.
            mMiter = NullCheckLong(dvM(idx)("motor_number"))
        End If
        'BACK
        idx = dvM.Find("backx")

        If idx <> -1 Then
            mBackX = NullCheckLong(dvM(idx)("motor_number"))
        End If

        idx = dvM.Find("backz")

        If idx <> -1 Then
            mBackZ = NullCheckLong(dvM(idx)("motor_number"))

        End If

        idx = dvM.Find("backy")

        If idx <> -1 Then
            mBackY = NullCheckLong(dvM(idx)("motor_number"))
        End If

        idx = dvM.Find("drill_back")

        If idx <> -1 Then
            DRILL_BACK = NullCheckLong(dvM(idx)("motor_number"))

        End If


        idx = dvM.Find("bevelstroke")

        If idx <> -1 Then
            mBevelStroke = NullCheckLong(dvM(idx)("motor_number"))

        End If


        idx = dvM.Find("bevelangle")

        If idx <> -1 Then
            mBevel = NullCheckLong(dvM(idx)("motor_number"))


        End If
        idx = dvM.Find("beveldrive")

        If idx <> -1 Then
            mBevelDrive = NullCheckLong(dvM(idx)("motor_number"))

        End If

        dvM.Dispose()

        dvM = Nothing

        Exit Sub

' This handler shows the message but does not end the program, unlike the startup handler.
DefineSettings_Error:

        SafelyDisplayError(Err.Description)

    End Sub

    ''' <summary>
    ''' Assigns fixed zero-based numbers with no database access. The inputs are the same for every
    ''' version, while the outputs depend on RhinoVersion. Versions matched by no Case keep their
    ''' output globals unchanged.
    ''' </summary>
    Sub DefineSettingsold()
        ' INPUTS
        ' SET INPUTS
        CONTINU = 0
        ADVANCE = 1
        CONVEYOR = 2
        OIL_LOW = 3
        EYE_FAB_IN = 4
        EYE_FAB_OUT = 5
        EYE_SAW_IN = 6
        EYE_SAW_OUT = 7
        SAW_DOWN = 8
        SAW_LOW = 9
        SAW_MID = 10
        SAW_UP = 11
        ' SET OUTPUTS

        Select Case modTPSGlobals.RhinoVersion
            Case modTPSGlobals.RV.v900_3
                ' In the v900_3 layout CLAMP_F_IN starts at 0 and SAW_EXTEND gets no value.
                CLAMP_F_IN = 0
                CLAMP_F_OUT = 1
                CLAMP_SAW = 2
                ROLL_F_IN = 3
                ROLL_F_OUT = 4
                ROLL_S_IN = 5
                ROLL_S_OUT = 6
                DUST = 7
                OIL_SAW = 8
                OIL_TOP = 9
                OIL_FNT = 10
                OIL_BTM = 11
                PLUNGER = 12
                CONV_LIFT = 13
                YELLOW_LIGHT = 14
                GREEN_LIGHT = 15
            Case modTPSGlobals.RV.v600
                ' The v600 layout sets only nine outputs, 0 to 8, with no fab-side clamp or roller
                ' outputs.
                SAW_EXTEND = 0
                CLAMP_SAW = 1
                ROLL_S_IN = 2
                ROLL_S_OUT = 3
                DUST = 4
                OIL_SAW = 5
                CONV_LIFT = 6
                YELLOW_LIGHT = 7
                GREEN_LIGHT = 8
            ' The range Case matches every RV whose numeric value lies from v600_3 through v900_2
            ' inclusive, so it depends on the enum order.
            Case modTPSGlobals.RV.v600_3 To modTPSGlobals.RV.v900_2
                SAW_EXTEND = 0
                CLAMP_F_IN = 1
                CLAMP_F_OUT = 2
                CLAMP_SAW = 3
                ROLL_F_IN = 4
                ROLL_F_OUT = 5
                ROLL_S_IN = 6
                ROLL_S_OUT = 7
                DUST = 8
                OIL_TOP = 9
                OIL_FNT = 10
                OIL_BTM = 11
                PLUNGER = 12
                CONV_LIFT = 13
                YELLOW_LIGHT = 14
                GREEN_LIGHT = 15
        End Select
    End Sub
End Class
End Namespace
