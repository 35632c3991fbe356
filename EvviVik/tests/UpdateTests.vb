Imports System.IO
Imports EvviVik
Imports EvviVik.modTPSGlobals
Imports EvviVik.modScreens

''' <summary>
''' The main menu's update jobs and the error rows (modGoogle.vb) against the Google Sheets
''' stand-in, which keeps each sheet in a CSV file under $EVVIVIK_SHEETS_DIR. The service-account
''' key the program reads is a throwaway one made here, as start.sh makes one for a run.
''' </summary>
<Collection("Machine")>
Public Class UpdateTests
    Private ReadOnly Machine As MachineFixture
    Private ReadOnly Sheets As String
    Private Shared KeyMade As Boolean

    Public Sub New(ByVal Machine As MachineFixture)
        Me.Machine = Machine
        Sheets = Path.Combine(Environment.GetEnvironmentVariable("EVVIVIK_SHEETS_DIR"), "YOUR_SPREADSHEET_ID")
        If Not KeyMade Then
            Dim p As Process = Process.Start(New ProcessStartInfo("bash", """" & Path.Combine(Machine.Root, "stubs", "Google.Apis.Sheets.v4", "make-credential.sh") & """ """ & modAlnoviaUtils.GetAppPath() & """ """ & Path.GetDirectoryName(Sheets) & """") With {.UseShellExecute = False})
            p.WaitForExit()
            Assert.Equal(0, p.ExitCode)
            KeyMade = True
        End If
    End Sub

    ''' <summary>Puts these rows (CSV lines) under the sheet's header row, in place of its rows.</summary>
    Private Sub SetRows(ByVal Sheet As String, ByVal ParamArray Rows() As String)
        Dim sFile As String = Path.Combine(Sheets, Sheet & ".csv")
        File.WriteAllText(sFile, File.ReadAllLines(sFile)(0) & vbCrLf & String.Concat(Rows.Select(Function(r) r & vbCrLf)))
    End Sub

    ''' <summary>The main menu on the shown main form, as the operator sees it.</summary>
    Friend Shared Function MainMenu() As ctlMainMenu
        modScreens.ShowScreen(ShowScreenTypes.MainMenu, True, True, True)
        Return MachineFixture.MainWindow().ctlMainMenu1
    End Function

    ''' <summary>Saves Value into this machine's SystemSettings row.</summary>
    Friend Shared Sub SetSetting(ByVal Column As String, ByVal Value As Object)
        Dim dc As New DataCls("SELECT * FROM SystemSettings WHERE MachineNumber = " & CInt(RhinoVersion), modAlnoviaUtils.DataDB, True, True, True)
        dc.DT.Rows(0)(Column) = Value
        dc.UpdateTable()
        dc.Dispose()
    End Sub

    Private Shared ReadOnly Property Running As Version
        Get
            Return GetType(modGoogle).Assembly.GetName.Version
        End Get
    End Property

    ''' <summary>
    ''' With SYSTEM SETTINGS' Check For Updates on, the start reads this model's Update Info row, and
    ''' the main menu then offers Automatic Update: below the row's minimum version the update is
    ''' recommended (the minimum is offered), at the minimum but below the latest it is optional.
    ''' Another model's row does not count. Each start runs in a child test process
    ''' (UpdateStartTests), where the main menu first shows after it.
    ''' </summary>
    <Fact>
    Public Sub Start_offers_Automatic_Update_for_a_recommended_or_optional_update()
        Dim Model As String = CInt(RhinoVersion).ToString
        Dim Above As New Version(Running.Major, Running.Minor + 1, 0, 0)
        SetSetting("CheckForUpdate", True)
        Try
            SetRows("Update Info", "1,v1,9.0.0.0,9.0.0.0", Model & ",x," & Above.ToString & ",9.0.0.0")
            Environment.SetEnvironmentVariable("EVVIVIK_UPDATE_SHOWN", "Recommended update available: Version " & Above.ToString)
            Machine.RunAsModel(RV.v600_2, GetType(UpdateStartTests))

            SetRows("Update Info", "1,v1,9.0.0.0,9.0.0.0", Model & ",x," & Running.ToString & "," & Above.ToString)
            Environment.SetEnvironmentVariable("EVVIVIK_UPDATE_SHOWN", "Optional update available: Version " & Above.ToString)
            Machine.RunAsModel(RV.v600_2, GetType(UpdateStartTests))
        Finally
            Environment.SetEnvironmentVariable("EVVIVIK_UPDATE_SHOWN", Nothing)
            SetSetting("CheckForUpdate", False)
        End Try
    End Sub

    ''' <summary>
    ''' A start after a version change, with Check For Updates on, reads the Customer Data sheet,
    ''' whose Machine Identifier holds free text as SYSTEM SETTINGS saves it ("LINE2-SAW" on another
    ''' machine's row), with no error, adds this machine's row and records the running version.
    ''' </summary>
    <Fact>
    Public Sub Start_after_a_version_change_adds_this_machines_customer_row()
        Dim Other As String = "7d1f6a52-0c1e-4a36-9d53-3b8f1e2a9c40,OTHER,600_2,Right,1,1.0.0.0,2024-01-01,123,,,False,0,LINE2-SAW"
        SetRows("Customer Data", Other)
        SetRows("Update Info", CInt(RhinoVersion).ToString & ",x,1.0," & Running.ToString)
        ' The version the machine last ran.
        SetSetting("LastVersion", "0.9.0.0")
        SetSetting("CheckForUpdate", True)
        Try
            Machine.RunAsModel(RV.v600_2, GetType(UpdateStartTests))
        Finally
            SetSetting("CheckForUpdate", False)
        End Try

        Dim dr As DataRowView = modAlnoviaUtils.GetDataView("SELECT UMID, LastVersion FROM SystemSettings WHERE MachineNumber = " & CInt(RhinoVersion), modAlnoviaUtils.DataDB)(0)
        Assert.Equal(Running.ToString, CStr(dr("LastVersion")))
        Dim Rows() As String = File.ReadAllLines(Path.Combine(Sheets, "Customer Data.csv"))
        Assert.Equal(Other, Rows(1))
        Assert.Equal({CStr(dr("UMID")), Mfg, "600_2"}, Rows.Last.Split(","c).Take(3).ToArray)
    End Sub

    ''' <summary>VERSION NOTES lists the Version Notes rows, the newest version first.</summary>
    <Fact>
    Public Sub Version_Notes_lists_the_notes_newest_first()
        Dim Menu As ctlMainMenu = MainMenu()
        Dim Prompts As New List(Of String)
        Dim tmr As Windows.Forms.Timer = Dialogs.Prompts(Prompts)
        SetRows("Version Notes", "1.9.2.0,2024-03-01,Faster cuts,4", "1.10.0.0,2024-06-01,Drill speeds,4", "1.0.0.0,2024-01-01,First release,4")
        bCheckForUpdate = True
        Try
            Menu.btnVersionNotes.PerformClick()
            Assert.Equal(3, modGoogle.dvVersionNotes.Count)
            Dim Notes As frmVersionNotes = Windows.Forms.Application.OpenForms.OfType(Of frmVersionNotes).Single
            Assert.Equal({"1.10.0.0", "1.9.2.0", "1.0.0.0"}, Notes.dgvNotes.Rows.Cast(Of Windows.Forms.DataGridViewRow).Select(Function(r) CStr(r.Cells("VersionNumber").Value)).ToArray)
            Assert.Equal("Drill speeds", CStr(Notes.dgvNotes.Rows(0).Cells("Description").Value))
            Notes.btnClose.PerformClick()
        Finally
            bCheckForUpdate = False
            tmr.Dispose()
        End Try
        Assert.Empty(Prompts)
    End Sub

    ''' <summary>
    ''' With SendData on, an error is added to the Errors sheet as a row: the machine's UMID (made
    ''' on the first error when the machine has none yet), maker, model, version, screen and text.
    ''' </summary>
    <Fact>
    Public Sub An_error_is_added_to_the_Errors_sheet_with_the_machines_UMID()
        Dim Prompts As New List(Of String)
        Dim tmr As Windows.Forms.Timer = Dialogs.Prompts(Prompts)
        ' A machine that has sent nothing yet has no UMID.
        Dim dc As New DataCls("SELECT * FROM SystemSettings WHERE MachineNumber = " & CInt(RhinoVersion), modAlnoviaUtils.DataDB, True, True, True)
        dc.DT.Rows(0)("UMID") = DBNull.Value
        dc.UpdateTable()
        dc.Dispose()
        bSendData = True
        Try
            modGoogle.AppendError("Error: TEST FAULT")
        Finally
            bSendData = False
            tmr.Dispose()
        End Try
        Assert.Empty(Prompts)

        Dim sUMID As String = CStr(modAlnoviaUtils.GetDataView("SELECT UMID FROM SystemSettings WHERE MachineNumber = " & CInt(RhinoVersion), modAlnoviaUtils.DataDB)(0)("UMID"))
        Dim Row() As String = File.ReadAllLines(Path.Combine(Sheets, "Errors.csv")).Last.Split(","c)
        Assert.True(Guid.TryParse(sUMID, Nothing))
        Assert.Equal({sUMID, Mfg, RhinoVersion.ToString.Replace("v", ""), Running.ToString, CurScreen.ToString, "Error: TEST FAULT"}, Row.Take(6).ToArray)
    End Sub

    ''' <summary>
    ''' UPDATE on SYSTEM SETTINGS with Check For Updates on and no company name (its prompt answered
    ''' blank) or account number takes both from this machine's Customer Data row: SystemSettings
    ''' keeps them, and so does the row sent back to the sheet.
    ''' </summary>
    <Fact>
    Public Sub System_settings_UPDATE_without_a_company_takes_it_and_the_account_from_the_customer_row()
        Dim sUMID As String = Guid.NewGuid.ToString
        SetSetting("UMID", sUMID)
        SetRows("Customer Data", sUMID & ",ACME WINDOWS,600_2,Right,1,1.0.0.0,2024-01-01,,,,False,4471,")
        Dim OldMfg As String = Mfg
        Dim scr As ctlSystemSettings = CType(SettingsTests.ShowOn(ShowScreenTypes.SystemSettings), ctlSystemSettings)
        scr.txtCompanyName.Text = ""
        scr.txtAccountNumber.Text = "0"
        scr.tsCheckForUpdate.Checked = True
        Dim Prompts As New List(Of String)
        Dim tmr As Windows.Forms.Timer = Dialogs.Prompts(Prompts)
        Try
            scr.btnUpdate.PerformClick()
            Assert.Equal({"Form EvviVik"}, Prompts)
            Dim dr As DataRowView = modAlnoviaUtils.GetDataView("SELECT Mfg_Name, PursuitAccountNumber FROM SystemSettings WHERE MachineNumber = " & CInt(RhinoVersion), modAlnoviaUtils.DataDB)(0)
            Assert.Equal({"ACME WINDOWS", "4471"}, {CStr(dr("Mfg_Name")), CStr(dr("PursuitAccountNumber"))})
            Dim Row() As String = File.ReadAllLines(Path.Combine(Sheets, "Customer Data.csv")).Last.Split(","c)
            Assert.Equal({sUMID, "ACME WINDOWS", "4471"}, {Row(0), Row(1), Row(11)})
        Finally
            tmr.Dispose()
            Mfg = OldMfg
            PursuitAccountNumber = 0
            bCheckForUpdate = False
            PID_TPS.Update_defaults()
            MainMenu()
        End Try
    End Sub
End Class

''' <summary>
''' The program's start as model 4, run by UpdateTests in a child test process, where the main
''' window first shows after the start as it does in the program; in any other process it does
''' nothing. The start shows no error, and the main menu shows the update line the start's check
''' found (EVVIVIK_UPDATE_SHOWN; none when unset) and offers Automatic Update for it.
''' </summary>
Public Class UpdateStartTests
    <Fact>
    Public Sub Start_shows_the_update_it_found_on_the_main_menu()
        Dim Seen As New List(Of String)
        Dim tmr As Windows.Forms.Timer = Dialogs.Prompts(Seen)
        Try
            If Not MachineFixture.InModel(GetType(UpdateStartTests)) Then Return
            Dim Menu As ctlMainMenu = UpdateTests.MainMenu()
            Dim sShown As String = If(Environment.GetEnvironmentVariable("EVVIVIK_UPDATE_SHOWN"), "")
            Assert.Equal(sShown, Menu.lblUpdate.Text)
            Assert.Equal(sShown <> "", Menu.btnAutoUpdate.Visible)
        Finally
            tmr.Dispose()
        End Try
        Assert.Empty(Seen)
    End Sub
End Class
