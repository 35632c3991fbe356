' Keeps this machine's record in a Google Sheets spreadsheet in step with local settings, and
' reads update and release information from the same spreadsheet. InitializeGoogleApi builds the
' shared SheetsService from a service-account key file and sets the spreadsheet id. Every sheet
' method except GetErrors calls InitializeGoogleApi first whenever either of those module fields
' is still empty. GetCustomerData reads the "Customer Data" sheet, finds this machine's row by
' UMID, and passes one rebuilt row to AppendCustomerData or UpdateCustomerData. CheckForUpdate and
' GetVersionNotes load the "Update Info" and "Version Notes" sheets into DataViews, and
' AppendError adds one row to the "Errors" sheet. Most failures go to DisableGoogleSheets, which
' turns off the flags the later calls test before doing anything.
Imports Google.Apis.Auth.OAuth2
Imports Google.Apis.Sheets.v4
Imports Google.Apis.Sheets.v4.Data
Imports Google.Apis.Services
Imports System.IO

Module modGoogle
    ''' <summary>
    ''' CheckForUpdate rebuilds this view on each call, holding one row per Update Info sheet row.
    ''' </summary>
    Private dvUpdateInfo As DataView
    ''' <summary>
    ''' GetVersionNotes fills this view just before it shows frmVersionNotes.
    ''' </summary>
    Public dvVersionNotes As DataView
    ''' <summary>
    ''' GetCustomerData rebuilds this view with every Customer Data sheet row, so it can look up
    ''' this machine's row by UMID.
    ''' </summary>
    Private dvCustomerData As DataView

    ''' <summary>
    ''' Only InitializeGoogleApi sets these two fields. Callers test for Nothing or "" to decide
    ''' whether to initialize, and in VB an unset String also equals "".
    ''' </summary>
    Private service As SheetsService
    Private spreadsheetId As String 'The sheet identifier to access the RhinoVersion spreadsheet

    ''' <summary>
    ''' The Spreadsheets scope grants read and write access, which the append and update requests
    ''' need.
    ''' </summary>
    Private Scopes() As String = {SheetsService.Scope.Spreadsheets}
    Private ApplicationName As String = "TelneDex"

    Public GoogleAPIKey As String = "YOUR_GOOGLE_API_KEY" 'This is used for accessing old spreadsheets "Cut by Cut", "Error Log"

    ''' <summary>
    ''' Reads the service-account key from the application folder, scopes it to Sheets, and wraps it
    ''' in the SheetsService used by the other methods. On failure the error is shown and service
    ''' stays Nothing. The next caller's request then fails on Nothing and goes to that caller's own
    ''' error handler.
    ''' </summary>
    Public Sub InitializeGoogleApi()

        On Error GoTo Err_

        Dim editedPath As String
        Dim Scopes() As String = {SheetsService.Scope.Spreadsheets}

        ' The key file must exist in the application path. If it does not, FileStream throws and
        ' the handler runs.
        Dim stream As New FileStream(GetAppPath() & "\SmartFilter-faed233fe29b.json", FileMode.Open, FileAccess.Read)
        editedPath = "token.json"
        Dim credential As GoogleCredential = GoogleCredential.FromStream(stream)
        stream.Close()
        ' CreateScoped returns a new credential and does not change the existing one, so the
        ' result must be reassigned.
        credential = credential.CreateScoped(Scopes)

        ' Create the Google Sheets API service.
        Dim initializer As New BaseClientService.Initializer
        initializer.HttpClientInitializer = credential
        initializer.ApplicationName = ApplicationName
        service = New SheetsService(initializer)

        ' The id is set last, so a failure anywhere above leaves it empty and the next caller
        ' retries initialization.
        spreadsheetId = "YOUR_SPREADSHEET_ID" 'Hardcode CUSTOMER DATA
        Exit Sub
Err_:
        ' Closes the stream if the failure happened after the key file was opened.
        If stream IsNot Nothing Then stream.Close()
        SafelyDisplayError(Err.Description, "")

    End Sub

    ''' <summary>
    ''' Pushes this machine's current settings to the Customer Data sheet. It reads every sheet row
    ''' into dvCustomerData and finds the row whose UMID matches the local SystemSettings row. It
    ''' then overwrites that row in place, or appends a new one when none matches. Returns False
    ''' when update checks are off; otherwise it returns no value.
    ''' </summary>
    Public Function GetCustomerData(Optional ChangeLastUpdated As Boolean = True)

        On Error GoTo Err_

        Dim intRowNum As Integer = -1
        If bCheckForUpdate = False Then Return False
        ' On the listed machine names the whole sync is skipped.
        If My.Computer.Name.ToUpper = "DEV-WS01" Or My.Computer.Name.ToUpper = "DEV-WS02" Or My.Computer.Name.ToUpper = "DEV-WS03" Or My.Computer.Name.ToUpper = "DEV-WS04" Or My.Computer.Name = "Dev-Laptop05" Or My.Computer.Name.ToUpper = "DEV-WS06" Or My.Computer.Name.ToUpper = "DEV-WS07" Or My.Computer.Name.ToUpper = "DEV-WS08" Then Exit Function

        If service Is Nothing Or spreadsheetId = "" Then
            InitializeGoogleApi()
        End If

        '     *** ENSURE TO SERVING THIS SPREADSHEET TO THE SERVICE ACCOUNT EMAIL ADDRESS FOUND IN THE JSON FILE
        '11.  SHEET NAME = Customer Data
        '12.  ADD: grab all customer data here
        Dim SheetName = "Customer Data"
        Dim request As SpreadsheetsResource.ValuesResource.GetRequest = service.Spreadsheets.Values.Get(spreadsheetId, SheetName)
        Dim response As ValueRange = request.Execute()
        Dim values As IList(Of IList(Of Object)) = response.Values
        Dim strAuthToken As String = request.OauthToken
        dvCustomerData = CreateDataView("CustomerName, MachineType, LeftRight, EncoderNumerator, TelneDexVersion, LastUpdated, UMID, OnBoard1, OnBoard2, OnBoard3, Multithreading, PursuitAccountNumber, MachineIdentifier", "S,S,S,I,S,S,S,S,S,S,B,I,S")
        ' Loads this machine's SystemSettings row. Rows(0) is used throughout, so a missing row
        ' makes the first access fail and the error is displayed.
        Dim dtCustDat As New DataCls("SELECT * FROM SystemSettings WHERE MachineNumber = " & RhinoVersion, DataDB, True, True, True)
        Dim rvwCustData As DataRowView
        ' C is the sheet row number of the current data row. It starts at 1 for the header, so
        ' with the header in row 1 the first data row gives C = 2, and a UMID match there produces
        ' the range A2:M2.
        Dim C As Integer = 1
        If values IsNot Nothing AndAlso values.Count > 0 Then
            For Each row As IList(Of Object) In values
                ' The header row is recognised by its first cell and is left out of both the view
                ' and the row count.
                If row(0) = "UMID" Then
                    Continue For
                Else
                    C = C + 1
                End If
                rvwCustData = dvCustomerData.AddNew
                rvwCustData("UMID") = row(0)
                ' Empty UMIDs never match, so a blank sheet cell is not taken as this machine's
                ' row. If several rows carry the same UMID, the last one wins.
                If row(0) <> "" AndAlso row(0) = NullCheckStr(dtCustDat.DT.Rows(0)("UMID")) Then
                    intRowNum = C 'Store the row number
                End If
                ' The Sheets API leaves trailing empty cells out of a row, so each column is read
                ' only when the row is long enough. Missing columns stay unset in the view.
                If row.Count > 1 Then
                    rvwCustData("CustomerName") = row(1)
                    If row.Count > 2 Then
                        rvwCustData("MachineType") = row(2)
                        If row.Count > 3 Then
                            rvwCustData("LeftRight") = row(3)
                            If row.Count > 4 Then
                                rvwCustData("EncoderNumerator") = NullCheckNum(row(4), 0)
                                If row.Count > 5 Then
                                    rvwCustData("TelneDexVersion") = row(5)
                                    If row.Count > 6 Then
                                        rvwCustData("LastUpdated") = row(6)
                                        If row.Count > 7 Then
                                            rvwCustData("OnBoard1") = row(7)
                                            If row.Count > 8 Then
                                                rvwCustData("OnBoard2") = row(8)
                                                If row.Count > 9 Then
                                                    rvwCustData("OnBoard3") = row(9)
                                                    If row.Count > 10 Then
                                                        rvwCustData("Multithreading") = NullCheckBool(row(10))
                                                        If row.Count > 11 Then
                                                            rvwCustData("PursuitAccountNumber") = NullCheckNum(row(11), 0)
                                                            If row.Count > 12 Then
                                                                rvwCustData("MachineIdentifier") = row(12)
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
                rvwCustData.EndEdit()
            Next
            'Get Customer data
            If NullCheckStr(dtCustDat.DT.Rows(0)("UMID")) = "" Then
                Dim GuiGenerator = Guid.NewGuid
                UMID = GuiGenerator.ToString
                dtCustDat.DT.Rows(0)("UMID") = GuiGenerator
            End If
            ' Records the running application version as LastVersion in the local settings row.
            dtCustDat.DT.Rows(0)("LastVersion") = My.Application.Info.Version.ToString
            ' The cell order must match the sheet columns UMID, CustomerName, MachineType,
            ' LeftRight, EncoderNumerator, TelneDexVersion, LastUpdated, OnBoard1-3,
            ' Multithreading, PursuitAccountNumber, MachineIdentifier. Moving one shifts every
            ' later column.
            Dim cellData As New List(Of Object)
            cellData.Add(dtCustDat.DT.Rows(0)("UMID"))
            cellData.Add(Mfg)
            ' The machine type cell is the RhinoVersion text with every lowercase "v" removed.
            cellData.Add(RhinoVersion.ToString.Replace("v", ""))
            If FEED_LEFT_TO_RIGHT = True Then
                cellData.Add("Left")
            Else
                cellData.Add("Right")
            End If
            cellData.Add(EncoderNumerator)
            cellData.Add(My.Application.Info.Version.ToString)
            ' When False, the sheet's existing LastUpdated is kept. An empty
            ' PursuitAccountNumber or manufacturer name is also filled from the sheet row, here and
            ' in the row sent. If no row matches, the current time is used instead.
            If ChangeLastUpdated = True Then
                cellData.Add(Now.ToString)
            Else
                ' Find searches on the sort key, so the Sort must be set first. Find returns -1
                ' when no row has that UMID.
                dvCustomerData.Sort = "UMID"
                Dim intCustomerRow = dvCustomerData.Find(dtCustDat.DT.Rows(0)("UMID"))
                If intCustomerRow <> -1 Then
                    If PursuitAccountNumber = 0 And NullCheckNum(dvCustomerData.Item(intCustomerRow)("PursuitAccountNumber"), 0) <> 0 Then
                        dtCustDat.DT.Rows(0)("PursuitAccountNumber") = NullCheckNum(dvCustomerData.Item(intCustomerRow)("PursuitAccountNumber"), 0)
                        PursuitAccountNumber = dtCustDat.DT.Rows(0)("PursuitAccountNumber")
                    End If
                    If Mfg = "" And NullCheckStr(dvCustomerData.Item(intCustomerRow)("CustomerName")) <> "" Then
                        dtCustDat.DT.Rows(0)("Mfg_Name") = NullCheckStr(dvCustomerData.Item(intCustomerRow)("CustomerName"))
                        Mfg = dtCustDat.DT.Rows(0)("Mfg_Name")
                        cellData(1) = Mfg
                    End If
                    cellData.Add(dvCustomerData.Item(intCustomerRow)("LastUpdated"))
                Else
                    cellData.Add(Now.ToString)
                End If

            End If
            ' OnBoard1 takes the value of YASKAWA.GetOnboardVersion. OnBoard2 and OnBoard3 are
            ' sent as empty strings, which on an update blanks those sheet cells.
            cellData.Add(YASKAWA.GetOnboardVersion)
            cellData.Add("")
            cellData.Add("")
            cellData.Add(bMultiThreading.ToString)
            cellData.Add(PursuitAccountNumber)
            cellData.Add(MachineIdentifier)
            Dim newRow As IList(Of Object) = cellData
            ' The list read from the sheet is reused as the request body. It is emptied and given
            ' the single new row, so exactly one row is written.
            values.Clear()
            values.Add(newRow)
            ' Local settings are saved before the sheet write, so they are kept even if the write
            ' fails and Google sheets get disabled.
            dtCustDat.UpdateTable()
            If intRowNum = -1 Then
                AppendCustomerData(values)
            Else
                ' With intRowNum = 5 the range is "Customer Data!A5:M5": the 13 columns A to M,
                ' matching the 13 cells built above.
                Dim strRange As String = "Customer Data!A" & intRowNum & ":M" & intRowNum
                UpdateCustomerData(values, strRange)
            End If

        Else
            ' An empty Customer Data sheet turns off update checks and data sending.
            DisableGoogleSheets()
        End If
        Exit Function


' Errors raised in this method are only displayed; the Google flags stay on.
Err_:
        SafelyDisplayError(Err.Description, "")

    End Function
    ''' <summary>
    ''' Compares the running version with the Update Info row for RhinoVersion. Returns
    ''' "RECOMMENDED" below the minimum version, "OPTIONAL" below the latest, and "NONE" when the
    ''' version is current, no row matches or checks are off. Returns "ERROR" after any failure.
    ''' VersionAvailable is set only for the two update results.
    ''' </summary>
    Public Function CheckForUpdate() As String

        On Error GoTo Err_

        If bCheckForUpdate = False Then Return "NONE"
        If service Is Nothing Or spreadsheetId = "" Then
            InitializeGoogleApi()
        End If

        '     *** ENSURE TO SERVING THIS SPREADSHEET TO THE SERVICE ACCOUNT EMAIL ADDRESS FOUND IN THE JSON FILE
        '14.  SHEET NAME = Update Info
        '15.  CREATE DATAVIEW TO FILL FROM SHEET VALUES
        '16.  ADD:
        '   MachineNumber, MachineType, Minimum Version, Latest Version

        Dim SheetName = "Update Info"
        Dim request As SpreadsheetsResource.ValuesResource.GetRequest = service.Spreadsheets.Values.Get(spreadsheetId, SheetName)
        Dim response As ValueRange = request.Execute()
        Dim values As IList(Of IList(Of Object)) = response.Values
        dvUpdateInfo = CreateDataView("MachineNumber, MachineType, MinimumVersion, LatestVersion", "I,S,S,S")
        Dim rvwUpdateInfo As DataRowView

        If values IsNot Nothing AndAlso values.Count > 0 Then
            For Each row As IList(Of Object) In values
                ' The header row is recognised by its first cell and skipped.
                If row(0) = "Machine Number" Then
                    Continue For
                End If
                rvwUpdateInfo = dvUpdateInfo.AddNew
                rvwUpdateInfo("MachineNumber") = row(0)
                If row.Count > 1 Then
                    rvwUpdateInfo("MachineType") = row(1)
                    If row.Count > 2 Then
                        rvwUpdateInfo("MinimumVersion") = row(2)
                        If row.Count > 3 Then
                            rvwUpdateInfo("LatestVersion") = row(3)
                        End If
                    End If
                End If
                rvwUpdateInfo.EndEdit()
            Next

            Dim Version = My.Application.Info.Version
            dvUpdateInfo.Sort = "MachineNumber"
            ' Find depends on the Sort set just before it. A result of -1 means this machine has
            ' no row, and the code falls through to "NONE".
            Dim intRow = dvUpdateInfo.Find(RhinoVersion)
            If intRow <> -1 Then
                ' A blank MinimumVersion means no update rule applies. Otherwise both cells must
                ' parse as Version strings, or the handler returns "ERROR".
                If NullCheckStr(dvUpdateInfo.Item(intRow)("MinimumVersion")) = "" Then Return "NONE"
                Dim MinimumVersion = New Version(dvUpdateInfo.Item(intRow)("MinimumVersion").ToString)
                Dim LatestVersion = New Version(dvUpdateInfo.Item(intRow)("LatestVersion").ToString)
                If Version < MinimumVersion Then
                    VersionAvailable = MinimumVersion.ToString
                    Return "RECOMMENDED"
                ElseIf Version < LatestVersion Then
                    VersionAvailable = LatestVersion.ToString
                    Return "OPTIONAL"
                Else
                    Return "NONE"
                End If
            End If
        Else
            DisableGoogleSheets()
        End If

        ' Reached when the sheet is empty or no row matches this machine.
        Return "NONE"

' Any failure, including an unparsable version cell, disables the Google calls before "ERROR" is
' returned.
Err_:
        DisableGoogleSheets()
        Return "ERROR"

    End Function

    ''' <summary>
    ''' Loads every Version Notes row into dvVersionNotes, then shows frmVersionNotes, even when the
    ''' sheet was empty. Returns False when update checks are off.
    ''' </summary>
    Public Function GetVersionNotes()

        On Error GoTo Err_

        If bCheckForUpdate = False Then Return False
        If service Is Nothing Or spreadsheetId = "" Then
            InitializeGoogleApi()
        End If

        '     *** ENSURE TO SERVING THIS SPREADSHEET TO THE SERVICE ACCOUNT EMAIL ADDRESS FOUND IN THE JSON FILE
        '02.  SHEET NAME = Version Notes
        '03.  ADD: Version Name, Date, Description, and Machine Number
        Dim SheetName = "Version Notes"
        Dim request As SpreadsheetsResource.ValuesResource.GetRequest = service.Spreadsheets.Values.Get(spreadsheetId, SheetName)
        Dim response As ValueRange = request.Execute()
        Dim values As IList(Of IList(Of Object)) = response.Values
        dvVersionNotes = CreateDataView("VersionNumber, Date, Description, Machine, Major, Minor, Build, Revision", "S,S,S,S,I,I,I,I")
        Dim rvw As DataRowView
        If values IsNot Nothing AndAlso values.Count > 0 Then
            For Each row As IList(Of Object) In values
                If row(0) = "Version Number" Then Continue For
                rvw = dvVersionNotes.AddNew
                Dim arrVersioncodes = row(0).ToString.Split(".")
                rvw("Major") = CInt(arrVersioncodes(0))
                rvw("Minor") = CInt(arrVersioncodes(1))
                rvw("Build") = CInt(arrVersioncodes(2))
                rvw("Revision") = CInt(arrVersioncodes(3))
                rvw("VersionNumber") = row(0)
                If row.Count > 1 Then
                    rvw("Date") = row(1)
                    If row.Count > 2 Then
                        rvw("Description") = row(2)
                        If row.Count > 3 Then
                            rvw("Machine") = row(3)
                        End If
                    End If
                End If
                rvw.EndEdit()
            Next
        Else
            DisableGoogleSheets()
        End If

        frmVersionNotes.Show()
        Exit Function

Err_:
        DisableGoogleSheets()
        Exit Function

    End Function

    ''' <summary>
    ''' Appends the given rows after the table on the Customer Data sheet. RAW stores the values as
    ''' sent, without formula or number parsing. INSERTROWS inserts new rows rather than overwriting
    ''' cells below the table.
    ''' </summary>
    Public Sub AppendCustomerData(values As IList(Of IList(Of Object)))

        On Error GoTo Err_

        If bCheckForUpdate = False Then Exit Sub

        If service Is Nothing Or spreadsheetId = "" Then
            InitializeGoogleApi()
        End If

        '01.  CUSTOMER DATA GOOGLE SHEET
        '     *** ENSURE TO SERVING THIS SPREADSHEET TO THE SERVICE ACCOUNT EMAIL ADDRESS FOUND IN THE JSON FILE
        Dim SheetName = "Customer Data"

        '08. Add row to append, turn string to ValueRange
        '09. Add request object passing in values and spreadshet id
        Dim requestBody As ValueRange = New ValueRange()
        requestBody.Values = values
        Dim request As SpreadsheetsResource.ValuesResource.AppendRequest = service.Spreadsheets.Values.Append(requestBody, spreadsheetId, SheetName)
        request.ValueInputOption = SpreadsheetsResource.ValuesResource.AppendRequest.ValueInputOptionEnum.RAW
        request.InsertDataOption = SpreadsheetsResource.ValuesResource.AppendRequest.InsertDataOptionEnum.INSERTROWS
        Dim response As AppendValuesResponse = request.Execute()

        Exit Sub
Err_:
        DisableGoogleSheets()
        Exit Sub

    End Sub
    ''' <summary>
    ''' Overwrites the A1 range given by the caller, such as "Customer Data!A5:M5", with the values
    ''' in RAW form. The sheet name comes from the range string itself.
    ''' </summary>
    Public Sub UpdateCustomerData(values As IList(Of IList(Of Object)), range As String)

        On Error GoTo Err_

        If bCheckForUpdate = False Then Exit Sub

        If service Is Nothing Or spreadsheetId = "" Then
            InitializeGoogleApi()
        End If

        '01.  CUSTOMER DATA GOOGLE SHEET
        '     *** ENSURE TO SERVING THIS SPREADSHEET TO THE SERVICE ACCOUNT EMAIL ADDRESS FOUND IN THE JSON FILE

        '08. Add row to update, turn string to ValueRange
        '09. Add request object passing in values and spreadshet id
        Dim requestBody As ValueRange = New ValueRange()
        requestBody.Values = values
        Dim request As SpreadsheetsResource.ValuesResource.UpdateRequest = service.Spreadsheets.Values.Update(requestBody, spreadsheetId, range)
        request.ValueInputOption = SpreadsheetsResource.ValuesResource.UpdateRequest.ValueInputOptionEnum.RAW
        Dim response As UpdateValuesResponse = request.Execute()

        Exit Sub
Err_:
        DisableGoogleSheets()
        Exit Sub

    End Sub

    ''' <summary>
    ''' Warns the user, clears bCheckForUpdate and bSendData, which the sheet methods test before
    ''' calling the API, and then calls Update_defaults.
    ''' </summary>
    Public Sub DisableGoogleSheets()

        OPTMSG("ERROR WHEN CHECKING FOR UPDATE. CHECK FOR UPDATE WILL BE DISABLED, TO REENABLE GO TO SYSTEM SETTINGS", False)
        bCheckForUpdate = False
        bSendData = False
        Update_defaults()

    End Sub
    ''' <summary>
    ''' Appends one row describing ErrDesc to the Errors sheet, first giving the machine a UMID if
    ''' it lacks one. This call is gated on bSendData, not on bCheckForUpdate.
    ''' </summary>
    Public Sub AppendError(ErrDesc As String)

        On Error GoTo Err_

        If bSendData = False Then Exit Sub

        If service Is Nothing Or spreadsheetId = "" Then
            InitializeGoogleApi()
        End If

        '01.  ADD CURRENT ERROR WITH APPROPRIATE HEADER
        'Header = RhinoVersion, Mfg, UMID, AppVersion, Screen, Desc, Timestamp
        Dim ListofErrors = GetErrors()
        Dim dvSettings As DataView = GetDataView("SELECT * FROM SystemSettings WHERE MachineNumber = " & RhinoVersion, DataDB, "", True)
        Dim GuiGenerator As Guid
        ' Without a stored UMID, a new GUID is written straight to SystemSettings. Otherwise the
        ' stored text must parse as a GUID, or the handler disables sending.
        If NullCheckStr(dvSettings(0)("UMID")) = "" Then
            GuiGenerator = Guid.NewGuid
            UMID = GuiGenerator.ToString
            ExecuteSQL("UPDATE SystemSettings SET UMID = '" & GuiGenerator.ToString & "' WHERE MachineNumber = " & RhinoVersion, DataDB)
        Else
            GuiGenerator = Guid.Parse(dvSettings(0)("UMID").ToString)
        End If
        ' The cells must follow the header order above. The machine type cell drops every
        ' lowercase "v", as in GetCustomerData.
        Dim cellData As New List(Of Object)
        cellData.Add(GuiGenerator.ToString)
        cellData.Add(Mfg)
        cellData.Add(RhinoVersion.ToString.Replace("v", ""))
        cellData.Add(My.Application.Info.Version.ToString)
        cellData.Add(CurScreen.ToString)
        cellData.Add(ErrDesc)
        cellData.Add(Now.ToString)
        Dim row As IList(Of Object) = cellData
        ListofErrors.Clear()
        ListofErrors.Add(row)

        '01.  ERROR LOG
        '     *** ENSURE TO SERVING THIS SPREADSHEET TO THE SERVICE ACCOUNT EMAIL ADDRESS FOUND IN THE JSON FILE
        '02.  SHEET NAME = Errors
        Dim SheetName = "Errors"

        '08. Add row to append, turn string to ValueRange
        '09. Add request object passing in values and spreadshet id
        Dim requestBody As ValueRange = New ValueRange()
        requestBody.Values = ListofErrors
        Dim request As SpreadsheetsResource.ValuesResource.AppendRequest = service.Spreadsheets.Values.Append(requestBody, spreadsheetId, SheetName)
        request.ValueInputOption = SpreadsheetsResource.ValuesResource.AppendRequest.ValueInputOptionEnum.RAW
        request.InsertDataOption = SpreadsheetsResource.ValuesResource.AppendRequest.InsertDataOptionEnum.INSERTROWS
        Dim response As AppendValuesResponse = request.Execute()

        Exit Sub
Err_:
        DisableGoogleSheets()

    End Sub

    ''' <summary>
    ''' Returns every row of the Errors sheet as the API gives it. It does not initialize the
    ''' service, so the caller must already have done so.
    ''' </summary>
    Public Function GetErrors() As IList(Of IList(Of Object))
        Dim SheetName = "Errors"
        Dim request As SpreadsheetsResource.ValuesResource.GetRequest = service.Spreadsheets.Values.Get(spreadsheetId, SheetName)
        Dim response As ValueRange = request.Execute()
        Dim values As IList(Of IList(Of Object)) = response.Values
        Return values
    End Function
    ''' <summary>
    ''' Loads every FabLog row into a local DataView.
    ''' </summary>
    Public Function SendFabData()

        Dim dv As DataView = GetDataView("SELECT * FROM FabLog", DataDB, "", True)

    End Function
End Module
