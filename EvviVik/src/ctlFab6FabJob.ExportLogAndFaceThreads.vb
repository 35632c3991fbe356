Imports System.Data.SqlClient
Imports C1.Win.C1FlexGrid

Partial Public Class ctlFab6FabJob
    Inherits BaseUC

    ''' <summary>
    ''' The AutoExport "Every Job" export, the same as leaving the program does for "On Software
    ''' Exit" (ctlMainMenu): the FabLog rows started since LastAutoExport (a year back when there is
    ''' none) up to the end of today go through fgRawData to FabLogLocation\&lt;now&gt;.xlsx,
    ''' CreateFabLog writes the fab log beside it unless bRawDataOnly, and LastAutoExport moves to
    ''' now and is saved.
    ''' </summary>
    Private Sub ExportLogFile()
        On Error GoTo L0

        Dim sExportFrom As String
        Dim sExportTo As String
        Dim sFileName As String
        Dim dtData As New DataTable
        Dim dvData As DataView
        Dim cmd As SqlCommand
        Dim da As SqlDataAdapter

        sExportFrom = LastAutoExport
        If sExportFrom = "" Then sExportFrom = Now.AddYears(-1).ToString("MM/dd/yyyy") & " 00:00:00"
        sExportTo = Now.ToString("MM/dd/yyyy") & " 23:59:59"
        LastAutoExport = Now().ToString("MM/dd/yyyy HH:mm:ss")

        cmd = New SqlCommand("SELECT * FROM FabLog WHERE CAST(StartTime AS DateTime) >= @ExportFrom AND CAST(StartTime AS DateTime) <= @ExportTo", DataDB)
        cmd.Parameters.AddWithValue("@ExportFrom", sExportFrom)
        cmd.Parameters.AddWithValue("@ExportTo", sExportTo)
        da = New SqlDataAdapter(cmd)
        dtData.Locale = System.Globalization.CultureInfo.InvariantCulture
        da.Fill(dtData)
        da.Dispose()
        cmd.Dispose()
        dvData = New DataView(dtData)

        fgRawData.DataSource = dvData

        ' The file is named after the current time; "/" and ":" cannot stand in a file name.
        sFileName = Now.ToString
        sFileName = sFileName.Replace("/", "-")
        sFileName = sFileName.Replace(":", "꞉")

        fgRawData.SaveExcel(FabLogLocation + "\" + sFileName + ".xlsx", FileFlags.IncludeFixedCells)

        If bRawDataOnly = False Then CreateFabLog(dvData, "", FabLogLocation, True, FabLogLocation + "\" + sFileName + ".xlsx")

        Update_defaults()
        Exit Sub
L0:
        SafelyDisplayError(Err.Description)
    End Sub

    ''' <summary>
    ''' Entries of the face threads t1 to t4 (InitializeFabThreads). SmarterFab_Engine2 names them
    ''' Top, Front, Bottom and Back and starts each with the view of its face's fab rows, which the
    ''' face's fab routine then runs.
    ''' </summary>
    Private Sub RunTopFabsThread(ByVal dvFabs As Object)
        RunTopFabs(dvFabs)
    End Sub

    Private Sub RunFrontFabsThread(ByVal dvFabs As Object)
        RunFrontFabs(dvFabs)
    End Sub

    Private Sub RunBottomFabsThread(ByVal dvFabs As Object)
        RunBottomFabs(dvFabs)
    End Sub

    Private Sub RunBackFabsThread(ByVal dvFabs As Object)
        RunBackFabs(dvFabs)
    End Sub

End Class
