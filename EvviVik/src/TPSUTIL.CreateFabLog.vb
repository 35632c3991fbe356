Partial Module TPSUTIL

    ''' <summary>
    ''' Writes the fab log for the FabLog rows in dvFabLog beside the raw export: LogFolder\&lt;name of
    ''' RawDataFile&gt; FabLog.csv, one line per job, part, finish and fab type with the fabs done
    ''' (IsComplete) and their total and average seconds. JobName limits it to one job; "" takes
    ''' every job. With bOverwrite an existing log of that name is replaced, otherwise added to.
    ''' </summary>
    Public Sub CreateFabLog(ByVal dvFabLog As DataView, ByVal JobName As String, ByVal LogFolder As String, ByVal bOverwrite As Boolean, ByVal RawDataFile As String)
        On Error GoTo Err_

        Dim Totals As New SortedDictionary(Of String, Double())
        Dim Key As String
        Dim sb As New System.Text.StringBuilder
        Dim i As Integer
        Dim sName As String

        If dvFabLog Is Nothing Then Exit Sub
        For i = 0 To dvFabLog.Count - 1
            If JobName <> "" AndAlso NullCheckStr(dvFabLog(i)("JobName")) <> JobName Then Continue For
            If Not NullCheckBool(dvFabLog(i)("IsComplete")) Then Continue For
            ' The key's fields are the CSV fields, so a comma inside a name is dropped.
            Key = NullCheckStr(dvFabLog(i)("JobName")).Replace(",", "") & "," & NullCheckStr(dvFabLog(i)("PartName")).Replace(",", "") & "," &
                  NullCheckStr(dvFabLog(i)("PartFinish")).Replace(",", "") & "," & NullCheckStr(dvFabLog(i)("Type")).Replace(",", "")
            If Not Totals.ContainsKey(Key) Then Totals.Add(Key, New Double() {0, 0})
            Totals(Key)(0) += 1
            If Not IsDBNull(dvFabLog(i)("TimeTaken")) Then Totals(Key)(1) += TimeSpan.Parse(dvFabLog(i)("TimeTaken").ToString()).TotalSeconds
        Next

        sb.Append("JobName,PartName,PartFinish,Type,Fabs,TotalSeconds,AverageSeconds").Append(vbCrLf)
        For Each Key In Totals.Keys
            sb.Append(Key).Append(",").Append(Totals(Key)(0)).Append(",").Append(Math.Round(Totals(Key)(1), 1)).Append(",").Append(Math.Round(Totals(Key)(1) / Totals(Key)(0), 1)).Append(vbCrLf)
        Next

        ' The name is cut from the path at the last backslash and its extension dropped.
        sName = Mid(RawDataFile, InStrRev(RawDataFile, "\") + 1)
        If InStrRev(sName, ".") > 0 Then sName = Left(sName, InStrRev(sName, ".") - 1)
        My.Computer.FileSystem.WriteAllText(LogFolder & "\" & sName & " FabLog.csv", sb.ToString, Not bOverwrite)
        Exit Sub

Err_:
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume
    End Sub

End Module
