' The main menu control sends the operator to other screens, homes the axis and shuts the program
' down, with an optional export of the fab log on exit. It also checks for, downloads and installs
' software updates. LoadScreen sets up the machine picture, which buttons are enabled by clearance
' level, the update controls and the calibration box, and it runs both on load and after log-off.
' The bLoading flag keeps txtCalibrationValue_TextChanged from acting while LoadScreen fills the
' box. Most handlers read and write shared module state such as Mfg, UpdateUrgency,
' VersionAvailable and YasCalibration, and call Update_defaults after a setting changes.
Imports Microsoft.VisualBasic.FileIO
Imports C1.C1Excel
Imports C1.Win.C1FlexGrid

Public Class ctlMainMenu

    ''' <summary>
    ''' True only while LoadScreen runs, so that filling txtCalibrationValue from YasCalibration
    ''' does not run the TextChanged handler's write-and-end path.
    ''' </summary>
    Private bLoading As Boolean

    Private Sub btnDatabases_Click(sender As Object, e As EventArgs) Handles btnDatabases.Click

        ' The control is disabled until ShowScreen returns, so further clicks on this menu are not
        ' acted on while the call runs; the other navigation handlers follow the same pattern.
        Me.Enabled = False
        ShowScreen(ShowScreenTypes.Databases, True, False, True)
        Me.Enabled = True

    End Sub

    Private Sub btnManualCutting_Click(sender As Object, e As EventArgs) Handles btnManualCutting.Click

        Me.Enabled = False
        ShowScreen(ShowScreenTypes.Manual, True, False, True)
        Me.Enabled = True

    End Sub

    Private Sub btnHomeAxis_Click(sender As Object, e As EventArgs) Handles btnHomeAxis.Click
        Me.Enabled = False
        Call READ_HOME(mPusher)
        Me.Enabled = True
    End Sub

    Private Sub btnFabJob_Click(sender As Object, e As EventArgs) Handles btnFabJob.Click
        Me.Enabled = False
        ' The check is case-insensitive because Mfg is upper-cased first, and only one
        ' manufacturer string triggers the cancelled-order check before the job screen opens.
        If Mfg.ToUpper.Contains("EVLETIA") Then CheckForCancelledOrders()
        ShowScreen(ShowScreenTypes.Fab1Job, True, False, True)
        Me.Enabled = True
    End Sub

    Private Sub btnMachineSetup_Click(sender As Object, e As EventArgs) Handles btnMachineSetup.Click
        Me.Enabled = False
        ShowScreen(ShowScreenTypes.MachineSetupMenu, True, False, True)
        Me.Enabled = True
    End Sub

    Private Sub btnSystemSettings_Click(sender As Object, e As EventArgs) Handles btnSystemSettings.Click
        Me.Enabled = False
        ShowScreen(ShowScreenTypes.SystemSettings, True, False, True)
        Me.Enabled = True
    End Sub

    Private Sub btnExit_Click(sender As Object, e As EventArgs) Handles btnExit.Click

        ' Any error jumps to ErrHandler, which shows the message, turns off outputs unless in demo
        ' mode, unloads DLLs and ends the process, so exit happens even when the export fails.
        On Error GoTo ErrHandler

        frmMain.Cursor = Cursors.WaitCursor

        Me.Enabled = False
        Call Update_defaults()

        If bTimeLog Then

        End If

        ' The export runs only when the AutoExport setting equals this exact text.
        If AutoExport = "On Software Exit" Then

            Dim dvData As DataView
            Dim sFileName As String
            Dim dtCurrentDate As Date
            Dim dtTrimmedDate As Date
            Dim sExportDate1 As String
            Dim sExportDate2 As String

            sExportDate1 = FormatDateTime(Now(), DateFormat.ShortDate)

            ' On the first export there is no previous export time, so the window starts at
            ' midnight on the same day one year earlier.
            If LastAutoExport = "" Then
                dtCurrentDate = Now()
                dtTrimmedDate = dtCurrentDate.AddYears(-1)
                LastAutoExport = dtTrimmedDate.ToString("MM/dd/yyyy") + " 00:00:00"
            End If

            sExportDate2 = LastAutoExport

            ' Pads a slash-separated short date to two-digit month and day: "3/5/yyyy" becomes
            ' "03/5/yyyy" here, then index 4 is "/", so "03/05/yyyy" after the next insert at
            ' index 3.
            If sExportDate1.Substring(0, 2).Contains("/") Then sExportDate1 = sExportDate1.Insert(0, "0")
            If sExportDate2.Substring(0, 2).Contains("/") Then sExportDate2 = sExportDate2.Insert(0, "0")
            If sExportDate1(4) = "/" Then sExportDate1 = sExportDate1.Insert(3, "0")
            If sExportDate2(4) = "/" Then sExportDate2 = sExportDate2.Insert(3, "0")

            'date1 will always be today's date, date2 will be last export date
            sExportDate1 = sExportDate1 + " 23:59:59"
            ' The next export window starts from this moment, and it is recorded in 24-hour form
            ' before the query runs.
            LastAutoExport = Now().ToString("MM/dd/yyyy HH:mm:ss")

            ' Single quotes are doubled so each date stays inside its SQL literal; StartTime is
            ' cast for comparison and both ends are inclusive, from the last export up to the end
            ' of today.
            dvData = GetDataView("SELECT * FROM FabLog WHERE CAST(StartTime AS DateTime) >= '" + sExportDate2.Replace("'", "''") + "' AND CAST(StartTime AS DateTime) <= '" + sExportDate1.Replace("'", "''") + "'", DataDB, "", True)

            ' Binding the grid is what lets SaveExcel write the query result.
            fgRawData.DataSource = dvData

            sFileName = ""
            ' The file name is the current date and time with slashes turned into dashes and
            ' colons into a look-alike character, because both are invalid in Windows file names.
            sFileName = Now.ToString
            sFileName = sFileName.Replace("/", "-")
            sFileName = sFileName.Replace(":", "꞉")

            fgRawData.SaveExcel(FabLogLocation + "\" + sFileName + ".xlsx", FileFlags.IncludeFixedCells)

            ' The summary log is built from the same view and written beside the raw export unless
            ' only raw data is wanted.
            If bRawDataOnly = False Then CreateFabLog(dvData, "", FabLogLocation, True, FabLogLocation + "\" + sFileName + ".xlsx")


            ' This second call runs after LastAutoExport was reset above, so it sees the new
            ' value.
            Call Update_defaults()

        End If

        ' Outputs are switched off only when running against real hardware.
        If Demo = False Then

            Call TurnOffAllOutput()

        End If

        Call KillDLLs()

        End

        Exit Sub

ErrHandler:

        Call SafelyDisplayError(Err.Description, "")

        If Demo = False Then Call TurnOffAllOutput()
        Call KillDLLs()

        End

        Resume

    End Sub

    Private Sub ctlMainMenu_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.Enabled = True
        CurctlMainMenu = Me
        Call LoadScreen()
    End Sub

    ''' <summary>
    ''' Called from Load and after log-off, so every setting below must be able to run again on an
    ''' already shown control.
    ''' </summary>
    Public Sub LoadScreen()
        Me.Enabled = True
        bLoading = True
        ' Several machine versions share one image; a version with no case leaves the current
        ' image unchanged.
        Select Case RhinoVersion

            Case RV.Rhino_1400_10_18
                PictureBox1.Image = My.Resources.Rhino_1400_10_18

            Case RV.Rhino_1100_10_18
                PictureBox1.Image = My.Resources.Rhino_1100_10_18

            Case RV.Rhino_900_10_18, RV.Rhino_950_10_18, RV.Rhino_900_06_18
                PictureBox1.Image = My.Resources.Rhino_900_10_18

            Case RV.Rhino_600_07_17, RV.Rhino_600_09_18, RV.Rhino_600_10_18
                PictureBox1.Image = My.Resources.Rhino_600_10_18

            Case RV.Rhino_545_10_18
                PictureBox1.Image = My.Resources.Rhino_545_10_18

            Case RV.Rhino_145_10_18
                PictureBox1.Image = My.Resources.Rhino_145_10_18
            Case RV.Rhino_950_10_18Rev2
                PictureBox1.Image = My.Resources.Rhino_950_10_18
            Case RV.Rhino_1150_10_18

                PictureBox1.Image = My.Resources.Rhino_1150_10_18

            Case RV.Rhino_100_10_18, RV.Rhino_100_04_19
                PictureBox1.Image = My.Resources.Rhino_100_10_18

            Case RV.Rhino_Stop_03_19, RV.Rhino_Stop_04_19
                PictureBox1.Image = My.Resources.Rhino_Stop_10_18
                btnHomeAxis.Text = "HOME POSITIONER"

            Case RV.EvviVik_07_19, RV.EvviVik_Auto_11_19, RV.EvviVik_Auto_01_2020, RV.EvviVik_Auto_03_2020
                PictureBox1.Image = My.Resources.EvviVik

            Case RV.Rhino_1350_10_18
                PictureBox1.Image = My.Resources.Rhino_1350_10_18

        End Select

        ' Mfg is made non-null so the ToUpper calls below cannot fail on Nothing.
        If Mfg Is Nothing Then Mfg = ""

        If (Mfg.ToUpper.Contains("BRIVATIA") = True) Or (Mfg.ToUpper.Contains("EVLETIA") = True) Then
            btnLogOff.Visible = True
        End If

        ' Clearance is compared as the string "1"; level 1 loses machine setup and system
        ' settings, and for one manufacturer also manual cutting, while any other level gets
        ' everything.
        If CurrentClearanceLevel = "1" Then
            btnDatabases.Enabled = True
            btnMachineSetup.Enabled = False
            btnSystemSettings.Enabled = False
            If Mfg.ToUpper.Contains("BRIVATIA") Then btnManualCutting.Enabled = False
        Else
            btnDatabases.Enabled = True
            btnMachineSetup.Enabled = True
            btnSystemSettings.Enabled = True
            btnManualCutting.Enabled = True
        End If

        btnVersionNotes.Visible = True

        ' Only RECOMMENDED and OPTIONAL show the label and the auto-update button; every other
        ' value, including unknown ones, hides them.
        Select Case UpdateUrgency

            Case "RECOMMENDED"
                lblUpdate.Text = "Recommended update available: Version " + VersionAvailable
                lblUpdate.ForeColor = Color.DarkRed
                btnAutoUpdate.Visible = True

            Case "OPTIONAL"
                lblUpdate.Text = "Optional update available: Version " + VersionAvailable
                lblUpdate.ForeColor = Color.Black
                btnAutoUpdate.Visible = True

            Case "NONE", "ERROR"
                lblUpdate.Text = ""
                btnAutoUpdate.Visible = False

            Case Else
                lblUpdate.Text = ""
                btnAutoUpdate.Visible = False

        End Select

        ' This runs after the manufacturer check above, so when login is not forced the log-off
        ' button is hidden whatever the manufacturer.
        If bForceLogin = False Then

            btnLogOff.Visible = False

        End If

        ' For these manufacturers, level 1 users lose the update controls, overriding the
        ' version-notes visibility set earlier.
        If Mfg.ToUpper.Contains("EVLETIA") Or Mfg.ToUpper.Contains("BRIVATIA") Then
            If CurrentClearanceLevel = "1" Then

                lblUpdate.Visible = False
                btnDownload.Visible = False
                btnVersionNotes.Visible = False

            End If
        End If

        ' Set while bLoading is still true, so TextChanged returns early.
        txtCalibrationValue.Text = YasCalibration(mPusher)

        bLoading = False

    End Sub

    Private Sub btnLogOff_Click(sender As Object, e As EventArgs) Handles btnLogOff.Click
        ' The login dialog is modal; the user ID is cleared only after it closes, and then the
        ' screen is rebuilt.
        frmLogin.ShowDialog()
        CurrentUserID = ""
        Call LoadScreen()
    End Sub

    Private Sub btnVersionNotes_Click(sender As Object, e As EventArgs) Handles btnVersionNotes.Click

        ' Version notes need update checking; the user may enable it here, and declining leaves
        ' without showing notes.
        If bCheckForUpdate = False Then

            If OptYesNo("CHECK FOR UPDATE MUST BE ENABLED IN ORDER TO VIEW VERSION NOTES, WOULD YOU LIKE TO ENABLE?", False) Then

                bCheckForUpdate = True
                Update_defaults()

            Else

                Exit Sub

            End If

        End If

        Call GetVersionNotes()

        frmVersionNotes.Show()

    End Sub

    Private Sub btnDownload_Click(sender As Object, e As EventArgs) Handles btnDownload.Click

        On Error GoTo ErrHandler

        ' The timer polls dlProgress while the download runs asynchronously; a version such as
        ' "2.5.1" becomes "2-5-1.zip" appended to the update server address.
        tmrDownload.Enabled = True
        tmrDownload.Start()

        Dim FileName As String = VersionAvailable.Replace(".", "-")
        Dim sURL As String = UpdateServer() + FileName + ".zip"

        Call DownloadFileASync(sURL, FileName + ".zip")

        Exit Sub

ErrHandler:

        Call SafelyDisplayError(Err.Description, "")
        Exit Sub

        Resume

    End Sub

    Private Sub tmrDownload_Tick(sender As Object, e As EventArgs) Handles tmrDownload.Tick

        btnDownload.Text = "Downloading... " + dlProgress + "%"
        ' Completion is detected only by the exact string "100"; until then the timer keeps
        ' ticking and updating the button text.
        If dlProgress = "100" Then
            btnReadMe.Enabled = True
            btnDownload.Text = "Download Complete"
            btnDownload.Enabled = False
            tmrDownload.Stop()
            tmrDownload.Enabled = False
        End If

    End Sub

    Private Sub btnReadMe_Click(sender As Object, e As EventArgs) Handles btnReadMe.Click

        On Error GoTo ErrHandler


        ' The file is opened with its default shell application; if it is absent, a message is
        ' shown instead.
        Dim sPath As String = GetAppPath() + "/StepsToUpdate.txt"

        If System.IO.File.Exists(sPath) Then

            Process.Start(sPath)

        Else

            OPTMSG("MISSING STEPSTOUPDATE.TXT CALL 555-555-0100", True)

        End If

        Exit Sub

ErrHandler:

        Call SafelyDisplayError(Err.Description, "")
        Exit Sub

        Resume

    End Sub

    Private Sub btnCheckForUpdate_Click(sender As Object, e As EventArgs) Handles btnCheckForUpdate.Click

        ' Cursor is reset on decline because nothing else below would run.
        If bCheckForUpdate = False Then

            If OptYesNo("CHECK FOR UPDATE IS CURRENTLY DISABLED, WOULD YOU LIKE TO ENABLE?", False) Then

                frmMain.Cursor = Cursors.WaitCursor
                bCheckForUpdate = True
                Update_defaults()

            Else

                frmMain.Cursor = Cursors.Default
                Exit Sub

            End If

        End If

        ' The string returned by CheckForUpdate is stored and drives the same label mapping as
        ' LoadScreen.
        UpdateUrgency = CheckForUpdate()

        btnVersionNotes.Visible = True

        Select Case UpdateUrgency

            Case "RECOMMENDED"
                lblUpdate.Text = "Recommended update available: Version " + VersionAvailable
                lblUpdate.ForeColor = Color.DarkRed
                btnAutoUpdate.Visible = True

            Case "OPTIONAL"
                lblUpdate.Text = "Optional update available: Version " + VersionAvailable
                lblUpdate.ForeColor = Color.Black
                btnAutoUpdate.Visible = True

            Case "NONE", "ERROR"
                lblUpdate.Text = ""
                btnAutoUpdate.Visible = False

            Case Else
                lblUpdate.Text = ""
                btnAutoUpdate.Visible = False

        End Select

        frmMain.Cursor = Cursors.Default

    End Sub

    Private Sub btnAutoUpdate_Click(sender As Object, e As EventArgs) Handles btnAutoUpdate.Click

        ' Without a version number there is no zip name to build, so nothing is written or
        ' launched.
        If VersionAvailable = "" Then

            MsgBox("ERROR WHEN ATTEMPTING TO GET CORRECT VERSION NUMBER, CALL SOLTALIN GROUP AT 555-555-0100")

            Exit Sub

        End If

        ' The old file is deleted first, so despite append mode the file holds exactly three
        ' lines: the zip address, a timestamped temporary download path and the application
        ' folder.
        If My.Computer.FileSystem.FileExists(GetAppPath() + "\UpdateInfo.txt") Then System.IO.File.Delete(GetAppPath() + "\UpdateInfo.txt")

        Using writer As New IO.StreamWriter(GetAppPath() + "\UpdateInfo.txt", True)

            writer.WriteLine(UpdateServer() + VersionAvailable.Replace(".", "-") + ".zip")
            writer.WriteLine(GetAppPath() + "\TempDL " + Now.ToString.Replace("/", "-").Replace(":", "꞉") + ".zip")
            writer.WriteLine(GetAppPath())

        End Using

        Dim ps As New ProcessStartInfo

        ps.FileName = GetAppPath() + "\AutoUpdate.exe"
        ps.UseShellExecute = True
        ps.WindowStyle = ProcessWindowStyle.Normal
        Dim proc As Process
        ' AutoUpdate.exe is started and this program then unloads its DLLs and ends.
        proc = Process.Start(ps)

        Call KillDLLs()
        End

        Exit Sub

    End Sub

    Private Sub btnCalibrationValue_Click(sender As Object, e As EventArgs) Handles btnCalibrationValue.Click

        On Error GoTo ErrHandler

        Dim sValue As String = "0"

        ' The keypad reopens until the entered value is within 20 of the current one: with a
        ' current value of 100, entering 125 shows the message and reopens, while 115 is accepted.
        Do

            frmKeypad.sValue = txtCalibrationValue.Text
            frmKeypad.bPassCode = False
            frmKeypad.ShowDialog()

            If Math.Abs(Val(txtCalibrationValue.Text) - frmKeypad.sValue) > 20 Then OPTMSG("CAN ONLY CHANGE CALIBRATION VALUE BY A MAXIMUM OF 20 AT A TIME", False)

            sValue = frmKeypad.sValue

        Loop Until Math.Abs(Val(txtCalibrationValue.Text) - Val(sValue)) <= 20

        ' Setting the text raises TextChanged, which stores the new calibration.
        txtCalibrationValue.Text = frmKeypad.sValue

        Exit Sub

ErrHandler:

        Call SafelyDisplayError(Err.Description, "")
        Exit Sub

        Resume

    End Sub

    Private Sub txtCalibrationValue_TextChanged(sender As Object, e As EventArgs) Handles txtCalibrationValue.TextChanged

        ' Skipped while loading, or when the text equals 0 under VB's implicit numeric comparison.
        If bLoading = True Or txtCalibrationValue.Text = 0 Then Exit Sub

        ' The value is stored for mPusher, Update_defaults is called and the notcher calibration
        ' is applied, after which the program ends.
        YasCalibration(mPusher) = CInt(txtCalibrationValue.Text)
        Call Update_defaults()
        Call SetNotcherCalibration(mPusher)
        End

    End Sub

End Class
