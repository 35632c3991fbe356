Imports System.Data.SqlClient

Imports System.Net


''' <summary>
''' Most routines here catch their own errors and report them through SafelyDisplayError. They then
''' return Nothing, False or 0 to the caller rather than throwing.
''' </summary>
Module modAlnoviaUtils

  Public DataDB As SqlConnection  'Main database accessed during the session.
  Public RSMultiDataDB As SqlConnection  'Database for future Rhino servers.

  Public dvDDPartList, dvDDColorList As DataView

  ''' <summary>
  ''' These fields are filled as text by DownloadProgressCallback and hold the latest event of
  ''' whichever download reported last.
  ''' </summary>
  Public dlBytesReceived As String = ""
  Public dlUserState As String = ""
  Public dlTotalBytes As String = ""
  Public dlProgress As String = ""

  ''' <summary>
  ''' The connection is passed ByRef, and the caller's variable is replaced unless it is already
  ''' open on the same connection string. On failure the error is shown and False is returned.
  ''' </summary>
  Public Function OpenDatabase(ByRef DataBaseObject As SqlConnection, ByVal ConnectionString As String) As Boolean

    On Error GoTo ErrHandler

    If DataBaseObject Is Nothing = False Then
      If DataBaseObject.ConnectionString = ConnectionString AndAlso DataBaseObject.State = ConnectionState.Open Then Return True
      If DataBaseObject.State <> ConnectionState.Closed Then DataBaseObject.Close()
      DataBaseObject = Nothing
    End If

    DataBaseObject = New SqlConnection(ConnectionString)
    DataBaseObject.Open()

    Return True

ErrHandler:
    SafelyDisplayError(Err.Description)
    Return False

  End Function
  ''' <summary>
  ''' This looks up the SQL Server Express service by its instance name on this machine and starts
  ''' it when it is not running.
  ''' </summary>
  Public Sub CheckService()

    'This routine will make sure that the specific SQL Server Express
    'version is running. That allows the program to start its own 
    'instance even after the user logs off.

    On Error GoTo ErrHandler

    Dim sOUT As ServiceProcess.ServiceController
    sOUT = New ServiceProcess.ServiceController

    sOUT.MachineName = My.Computer.Name
    sOUT.ServiceName = "MSSQL$SQLEXPRESS2014"

    'If the server isn't running, start it
    If sOUT.Status.Equals(ServiceProcess.ServiceControllerStatus.Running) = False Then
      sOUT.Start()
    End If

    'Check that the server is running.  If not, desperately try again
    'until it's started.

    Dim iAttempts As Integer
    While sOUT.Status.Equals(ServiceProcess.ServiceControllerStatus.StartPending)
      iAttempts += 1
      ' On the 30th pass with the service still pending, End terminates the whole application.
      If iAttempts = 30 Then
        End
        Exit While
      End If
      Threading.Thread.Sleep(1000)
      sOUT.Refresh()
    End While

    Return

ErrHandler:
    SafelyDisplayError(Err.Description)
    Return

  End Sub
  Public Sub ExecuteSQL(ByVal SQLStatement As String, ByVal DataConnection As SqlConnection)

    On Error GoTo ErrHandler

    ' A connection that is not open is skipped silently, with no error.
    If DataConnection.State <> ConnectionState.Open Then Exit Sub
    Dim sc As New SqlCommand(SQLStatement, DataConnection)
    sc.CommandType = CommandType.Text

    'Capture number of affected rows.
    Dim RowsAffected As Integer = sc.ExecuteNonQuery()

    sc.Dispose()
    sc = Nothing

    Exit Sub

ErrHandler:

    ' When a MotionLog statement times out, the table is trimmed instead of only being reported.
    ' Each pass deletes a tenth of the remaining rows until 10000 or fewer are left. For example,
    ' 50000 rows shrink to about 9300 after roughly 16 passes. The DELETE goes back through
    ' ExecuteSQL, so a timeout on the DELETE itself also lands here.
    If SQLStatement.Contains("MotionLog") And Err.Description.Contains("Execution Timeout Expired") Then
      ' The trim always works on DataDB, whichever connection the failing statement was given.
      If DataDB.State <> ConnectionState.Open Then DataDB.Open()
      Dim dv As DataView = GetDataView("SELECT COUNT(*) FROM MotionLog", DataDB)
      While dv(0)(0) > 10000

        ExecuteSQL("DELETE TOP(10) PERCENT FROM MotionLog", DataDB)
        dv = GetDataView("SELECT COUNT(*) FROM MotionLog", DataDB)

      End While
      dv.Dispose()


    End If

    ' The failed statement is not retried after trimming; the error is still logged and shown.
    SafelyDisplayError(Err.Description)
    Exit Sub
    Resume Next

  End Sub
  ''' <summary>
  ''' Strings are matched without regard to case, and only "Y" or "TRUE" give True. Any other type
  ''' goes through CBool, so a nonzero number is True. On a conversion error the result is Nothing,
  ''' which for Boolean is False.
  ''' </summary>
  Public Function NullCheckBool(ByVal Item As Object) As Boolean

    'This function returns a boolean value for a value from a database.  Included
    'are function to handle strings as well.

    On Error GoTo ErrHandler

    'If nothings in it, or it's nothing...  return nothing
    If Item Is Nothing Then Return False
    If IsDBNull(Item) Then Return False

    'If we ever ask for a boolean value from a string, we need
    'to isolate some common strings.
    If TypeOf Item Is String Then
      Select Case CType(Item, String).ToUpper

        'If we ever store "" for a boolean, default to False
        Case "" : Return False
        Case "Y", "TRUE" : Return True
        Case "N", "FALSE" : Return False

          'Any other string is ignored after this point.
        Case Else : Return False
      End Select
    Else
      Return CBool(Item)
    End If

ErrHandler:
    SafelyDisplayError(Err.Description)
    Return Nothing

  End Function
  Public Function NullCheckObj(ByVal Item As Object) As String

    On Error GoTo ErrHandler

    If Item Is Nothing OrElse IsDBNull(Item) Then Return ""
    Return Item.ToString

ErrHandler:
    SafelyDisplayError(Err.Description)
    Return Nothing

  End Function
  Public Function NullCheckLong(ByVal Item As Object) As Integer

    On Error GoTo ErrHandler

    If Item Is Nothing OrElse IsDBNull(Item) Then Return 0
    If Item.ToString = "" Then Return 0
    ' CType rounds half to even, so 2.5 gives 2 and 3.5 gives 4. A non-numeric string shows an
    ' error and returns 0.
    Return CType(Item, Integer)

ErrHandler:
    SafelyDisplayError(Err.Description)
    Return Nothing

  End Function
  Public Function NullCheckShort(ByVal Item As Object) As Short

    On Error GoTo ErrHandler

    If Item Is Nothing OrElse IsDBNull(Item) Then Return 0
    If Item.ToString = "" Then Return 0
    Return CType(Item, Short)

ErrHandler:
    SafelyDisplayError(Err.Description)
    Return Nothing

  End Function
  Public Function NullCheckNum(ByVal Item As Object, Optional ByVal Digits As Integer = 0) As Double

    On Error GoTo ErrHandler

    If Item Is Nothing OrElse IsDBNull(Item) Then
      Return 0.0
    Else
      If Item.ToString = "" Then
        Return 0.0
      Else
        NullCheckNum = CType(Item, Double)
      End If
    End If

    ' A Digits value of 0 means no rounding, not rounding to a whole number. With Digits 2, 2.125
    ' gives 2.12 because of rounding to even.
    If Digits = 0 Then Exit Function
    Return Math.Round(NullCheckNum, Digits)

ErrHandler:
    SafelyDisplayError(Err.Description)
    Return Nothing

  End Function
  Public Function NullCheckSingle(ByVal Item As Object) As Single

    On Error GoTo ErrHandler

    ' Strings made only of spaces also give 0.
    If Item Is Nothing OrElse IsDBNull(Item) OrElse Item.ToString.Trim = "" Then Return 0.0
    If Item.ToString = "" Then Return 0.0
    Return CType(Item, Single)

ErrHandler:
    SafelyDisplayError(Err.Description)
    Return Nothing

  End Function
  ''' <summary>
  ''' Unlike the other NullCheck functions, an error here returns "" without calling
  ''' SafelyDisplayError, which itself relies on this function.
  ''' </summary>
  Public Function NullCheckStr(ByVal Item As Object) As String

    'Evaluates the "datatype" of a field (which
    'may be NULL) and returns the value in String
    'format, with a NULL replacement if necessary.
    On Error GoTo ErrHandler

    If Item Is Nothing = True Then Return ""
    If IsDBNull(Item) Then Return ""
    Return Item.ToString

ErrHandler:
    Return ""
  End Function
  Public Sub SafelyDisplayError(ByVal ErrDesc As String, Optional ByVal ProcName As String = "")
    'This function is called by the error handler in most procedures.

    Dim m, m2 As String
    Static bReporting As Boolean

    On Error GoTo ErrHandler

    ' Skipping one frame leaves frame 0 as the method that reported the error and frame 1 as its
    ' caller.
    Dim ST As New StackTrace(1, True)
    Dim ReturnString As String = ""
    If Not ProcName Is Nothing OrElse ProcName = "" Then

      Dim p As StackTrace = New StackTrace(1, True)
      Dim sf As StackFrame = ST.GetFrame(1)
      Dim sfPrevious As StackFrame = ST.GetFrame(2)
      Dim pLine As Integer = sfPrevious.GetFileLineNumber
      Dim pColumn As Integer = sfPrevious.GetFileColumnNumber
      ProcName = "Unknown"
      If Not ST Is Nothing AndAlso ST.FrameCount > 0 Then
        ProcName = ST.GetFrame(0).GetFileName()

        Dim s1() As StackFrame = ST.GetFrames
        ProcName = s1(0).ToString
        If Not ProcName Is Nothing Then
          m = s1(0).GetMethod.Name
          m2 = s1(1).GetMethod.Name

          If s1.Count > 0 Then
            For xx As Integer = 0 To s1.Count - 1
              If NullCheckStr(s1(xx).GetFileName) = "" Then
                ReturnString &= s1(xx).GetMethod.Name
              Else
                If NullCheckNum((NullCheckStr(s1(xx).GetFileName).LastIndexOf("\")), 0) = -1 Then
                  ReturnString &= s1(xx).GetMethod.Name & " line:" & s1(xx).GetFileLineNumber & " col:" & s1(xx).GetFileColumnNumber
                Else
                  ' The file name is cut from its last backslash, so "C:\src\modAlnoviaUtils.vb" is
                  ' shown as "\modAlnoviaUtils.vb".
                  ReturnString &= s1(xx).GetMethod.Name & NullCheckStr(s1(xx).GetFileName).Substring(NullCheckNum((NullCheckStr(s1(xx).GetFileName).LastIndexOf("\")), 0)) & " line:" & s1(xx).GetFileLineNumber & " col:" & s1(xx).GetFileColumnNumber
                End If
              End If
              If xx < s1.Count - 1 Then ReturnString &= vbCrLf
            Next
          End If


        End If


      End If

      ' On the named workstation, this one printer message is dropped with no log entry and no
      ' message box.
      If My.Computer.Name = "DEV-WORKSTATION" And ErrDesc = "Settings to access printer 'TPS1' are not valid." Then Exit Sub

    End If
    ErrDesc = "Error: " & ErrDesc & vbCrLf & "Method: " & m & vbCrLf & "Previous Method: " & m2

    ' The full stack listing is written to the log only for ComObject errors; all other errors log
    ' just the three header lines.
    If ErrDesc.Contains("ComObject") Then
      AppendError(ErrDesc & vbCrLf & ReturnString)
    Else
      AppendError(ErrDesc)
    End If

    MessageBox.Show(ErrDesc)
    Exit Sub

ErrHandler:
    ' An error raised here is reported once through a fresh call to this same routine.
    If Not bReporting Then
      bReporting = True
      SafelyDisplayError(Err.Description)
      bReporting = False
    End If
    Exit Sub

  End Sub

  ''' <summary>
  ''' Names and types are comma-separated lists paired by position, so DataTypes needs at least as
  ''' many entries as FieldNames. Type codes are not case-sensitive here. An unknown code leaves the
  ''' column as String.
  ''' </summary>
  Public Function CreateDataView(ByVal FieldNames As String, ByVal DataTypes As String) As DataView

    'Dynamically create a data view with no source.

    'DataTypes are "I" for integers or counters, 
    '              "S" for strings, "D" for doubles,
    '              "SINGLE" for singles, "T" for long strings,
    '              "B" for booleans

    On Error GoTo ErrHandler

    Dim tableColumn As DataColumn
    Dim sSplit() As String
    Dim dtSplit() As String
    Dim ColCount As Integer
    Dim dvNew As New DataView
    Dim PrimaryKeyColumns(0) As DataColumn
    Dim dBase As DataTable

    'split up the column names into an array
    sSplit = FieldNames.Split(",")
    dtSplit = DataTypes.Split(",")

    dBase = New DataTable
    'Loop through the column names creating Columns as you go
    For ColCount = 0 To sSplit.Count - 1

      'create a new column and give it a name
      tableColumn = New DataColumn(sSplit(ColCount).ToString.Trim)

      'set the datatype of the column. We could add a check for everytime type [I, D, T, S]
      '[I for integer, S string, D double, T String for WriteBackExt]
      Select Case dtSplit(ColCount).ToUpper

        Case "I" : tableColumn.DataType = GetType(Integer)
        Case "S" : tableColumn.DataType = GetType(String) : tableColumn.MaxLength = 200
        Case "D" : tableColumn.DataType = GetType(Double)
        Case "SINGLE" : tableColumn.DataType = GetType(Single)
        Case "T" : tableColumn.DataType = GetType(String) : tableColumn.MaxLength = -1
        Case "B" : tableColumn.DataType = GetType(Boolean) : tableColumn.DefaultValue = False
      End Select

      ' The name is trimmed before it is compared, so "A, O4" marks O4, as in AddDataViewColumns.
      If sSplit(ColCount).Trim = "O4" Then
        'This sets the primary key for the column.  If the column name is "O4" it makes it a unique column
        PrimaryKeyColumns(0) = tableColumn
        tableColumn.Unique = True
      Else
        tableColumn.Unique = False
      End If

      tableColumn.AllowDBNull = True
      tableColumn.Caption = sSplit(ColCount)

      'Add the column to the table
      dBase.Columns.Add(tableColumn)
    Next

    'Create the primary key column from the PrimaryKeyColumns that was set by the code above
    dBase.PrimaryKey = PrimaryKeyColumns

    dvNew = New DataView(dBase)

    'Clean up
    dBase.Dispose()
    dBase = Nothing

    Return dvNew

ErrHandler:
    SafelyDisplayError(Err.Description)
    Return Nothing

  End Function
  ''' <summary>
  ''' The columns are added in place to dv.Table, and the same view is returned. Type codes here are
  ''' case-sensitive. When Ordinals or DefaultValues are given, they need one entry per name; an
  ''' empty entry means no default.
  ''' </summary>
  Public Function AddDataViewColumns(ByRef dv As DataView, ByVal FieldNames As String, ByVal DataTypes As String, Optional ByVal Ordinals As String = "", Optional ByVal DefaultValues As String = "") As DataView

    'Dynamically add columns to an existing data view.

    'Types are "I" for integers or counters, "S" for strings, "D" for doubles
    '"DATETIME" for DateTimes, "DATE" for Dates, "GUID" for Guids, "B" for boolean (beyond Yes/No)

    On Error GoTo ErrHandler

    Dim tableColumn As DataColumn
    Dim sSplit() As String
    Dim dtSplit() As String
    Dim oSplit() As String
    Dim dvSplit() As String
    Dim ColCount As Integer

    'split up the column names into an array
    sSplit = FieldNames.Split(",")
    dtSplit = DataTypes.Split(",")
    If Ordinals <> "" Then oSplit = Ordinals.Split(",")
    If DefaultValues <> "" Then dvSplit = DefaultValues.Split(",")

    Dim PrimaryKeyColumns(0) As DataColumn
    Dim dBase As DataTable

    dBase = New DataTable
    'Loop through the column names creating Columns as you go
    For ColCount = 0 To sSplit.Count - 1

      'create a new column and give it a name
      tableColumn = New DataColumn(sSplit(ColCount).Trim)

      'set the datatype of the column.  
      'Types are "I" for integers or counters, "S" for strings, "D" for doubles
      '"DATETIME" for DateTimes. "DATE" for dates.
      Select Case dtSplit(ColCount)
        Case "I"
          tableColumn.DataType = GetType(Integer)
          If DefaultValues <> "" AndAlso dvSplit(ColCount) <> "" Then tableColumn.DefaultValue = CInt(dvSplit(ColCount))
        Case "S"
          tableColumn.DataType = GetType(String) : tableColumn.MaxLength = 500
          If DefaultValues <> "" AndAlso dvSplit(ColCount) <> "" Then tableColumn.DefaultValue = dvSplit(ColCount)
        Case "D"
          tableColumn.DataType = GetType(Double)
          ' Val reads the leading number, so "3.5abc" gives 3.5 and text that is not a number
          ' gives 0 instead of failing.
          If DefaultValues <> "" AndAlso dvSplit(ColCount) <> "" Then tableColumn.DefaultValue = Val(dvSplit(ColCount))
        Case "T" : tableColumn.DataType = GetType(String) : tableColumn.MaxLength = -1
          If DefaultValues <> "" AndAlso dvSplit(ColCount) <> "" Then tableColumn.DefaultValue = dvSplit(ColCount)
        Case "B" : tableColumn.DataType = GetType(Boolean)
          If DefaultValues <> "" AndAlso dvSplit(ColCount) <> "" Then
            ' Defaults for B are given as numbers, where 0 means False.
            tableColumn.DefaultValue = CInt(dvSplit(ColCount))
          Else
            tableColumn.DefaultValue = 0
          End If
        Case "DATETIME" : tableColumn.DataType = GetType(DateTime)
          If DefaultValues <> "" AndAlso dvSplit(ColCount) <> "" Then tableColumn.DefaultValue = CDate(dvSplit(ColCount))
        Case "DATE" : tableColumn.DataType = GetType(DateTime)
          If DefaultValues <> "" AndAlso dvSplit(ColCount) <> "" Then tableColumn.DefaultValue = CDate(dvSplit(ColCount))
        Case "GUID" : tableColumn.DataType = GetType(Guid)
      End Select

      If sSplit(ColCount).Trim = "O4" Then
        'This sets the primary key for the column.  If the column name is "O4" it makes it a unique column
        PrimaryKeyColumns(0) = tableColumn
        tableColumn.Unique = True
      Else
        tableColumn.Unique = False
      End If

      tableColumn.AllowDBNull = True
      tableColumn.Caption = sSplit(ColCount).Trim

      'Add the column to the table
      dv.Table.Columns.Add(tableColumn)
      ' The ordinal must lie within the current column count. Moves happen in list order, so a
      ' later move can shift a column placed earlier.
      If Ordinals <> "" Then tableColumn.SetOrdinal(CInt(oSplit(ColCount)))

    Next

    Return dv

ErrHandler:
    SafelyDisplayError(Err.Description)
    Return Nothing

  End Function
  Public Sub PrintDataView(ByVal DV As DataView)

    'Quick and dirty dataview printer

    On Error GoTo ErrHandler

    Dim sb As New System.Text.StringBuilder("")
    Dim iFieldSizes(DV.Table.Columns.Count) As Integer
    ' These three-character separators are used so that ordinary cell text is unlikely to split in
    ' the wrong place.
    Dim ColSeparator As String = Chr(200) & Chr(255) & Chr(251)
    Dim RowSeparator As String = Chr(201) & Chr(254) & Chr(253)
    Dim RowCount, ColCount As Integer
    Dim fieldName, Value As String
    Dim sa() As String = Nothing
    Dim col() As String = Nothing

    For ColCount = 0 To DV.Table.Columns.Count - 1
      If iFieldSizes(ColCount) < DV.Table.Columns(ColCount).ColumnName.Length Then iFieldSizes(ColCount) = DV.Table.Columns(ColCount).ColumnName.Length
      sb.Append(DV.Table.Columns(ColCount).ColumnName & ColSeparator)
    Next
    sb.Append(RowSeparator)

    For RowCount = 0 To DV.Count - 1
      For ColCount = 0 To DV.Table.Columns.Count - 1
        If iFieldSizes(ColCount) < DV(RowCount)(ColCount).ToString.Length Then iFieldSizes(ColCount) = DV(RowCount)(ColCount).ToString.Length
        Select Case DV.Table.Columns(ColCount).DataType.ToString.ToUpper
          Case "SYSTEM.BYTE[]" : sb.Append("Byte Field" & ColSeparator)
          Case "SYSTEM.GUID" : sb.Append("Guid Field" & ColSeparator)
          Case Else : sb.Append(NullCheckStr(DV(RowCount)(ColCount)) & ColSeparator)
        End Select

      Next
      sb.Append(RowSeparator)
    Next

    ' iFieldSizes has one more slot than there are columns. The loop stops at Count-2 so only real
    ' columns are capped at 30. The spare last slot serves the empty piece left after each row's
    ' trailing ColSeparator.
    For ColCount = 0 To iFieldSizes.Count - 2
      If iFieldSizes(ColCount) > 30 Then iFieldSizes(ColCount) = 30
    Next

    sa = sb.ToString.Split({RowSeparator}, StringSplitOptions.None)
    For RowCount = 0 To sa.Count - 1
      sb.Length = 0
      col = sa(RowCount).Split({ColSeparator}, StringSplitOptions.None)
      For ColCount = 0 To col.Count - 1
        ' Padding never exceeds 30, so this is true only when the text itself is longer than 30.
        ' For example, a 40-character value becomes its first 26 characters plus "...", padded to
        ' 32.
        If col(ColCount).PadRight(iFieldSizes(ColCount)).Length > 30 Then
          fieldName = col(ColCount).Substring(0, 26) & "..."
          sb.Append(fieldName.PadRight(iFieldSizes(ColCount) + 2))
        Else
          sb.Append(col(ColCount).PadRight(iFieldSizes(ColCount) + 2))
        End If

      Next
      Console.WriteLine(sb.ToString)
    Next

    Exit Sub

ErrHandler:
    SafelyDisplayError(Err.Description)
    Resume Next
  End Sub
  Public Sub PrintDataTable(ByVal DT As DataTable)

    'Quick and dirty datatable printer

    On Error GoTo ErrHandler

    Dim sb As New System.Text.StringBuilder("")
    Dim iFieldSizes(DT.Columns.Count) As Integer
    Dim ColSeparator As String = Chr(200) & Chr(255) & Chr(251)
    Dim RowSeparator As String = Chr(201) & Chr(254) & Chr(253)
    Dim RowCount, ColCount As Integer
    Dim fieldName, Value As String
    Dim sa() As String = Nothing
    Dim col() As String = Nothing

    For ColCount = 0 To DT.Columns.Count - 1
      If iFieldSizes(ColCount) < DT.Columns(ColCount).ColumnName.Length Then iFieldSizes(ColCount) = DT.Columns(ColCount).ColumnName.Length
      sb.Append(DT.Columns(ColCount).ColumnName & ColSeparator)
    Next
    sb.Append(RowSeparator)

    For RowCount = 0 To DT.Rows.Count - 1
      For ColCount = 0 To DT.Columns.Count - 1
        If iFieldSizes(ColCount) < DT.Rows(RowCount)(ColCount).ToString.Length Then iFieldSizes(ColCount) = DT.Rows(RowCount)(ColCount).ToString.Length
        Select Case DT.Columns(ColCount).DataType.ToString.ToUpper
          Case "SYSTEM.BYTE[]" : sb.Append("Byte Field" & ColSeparator)
          Case "SYSTEM.GUID" : sb.Append("Guid Field" & ColSeparator)
          Case Else : sb.Append(NullCheckStr(DT.Rows(RowCount)(ColCount)) & ColSeparator)
        End Select

      Next
      sb.Append(RowSeparator)
    Next

    For ColCount = 0 To iFieldSizes.Count - 2
      If iFieldSizes(ColCount) > 30 Then iFieldSizes(ColCount) = 30
    Next

    sa = sb.ToString.Split({RowSeparator}, StringSplitOptions.None)
    For RowCount = 0 To sa.Count - 1
      sb.Length = 0
      col = sa(RowCount).Split({ColSeparator}, StringSplitOptions.None)
      For ColCount = 0 To col.Count - 1
        If col(ColCount).PadRight(iFieldSizes(ColCount)).Length > 30 Then
          fieldName = col(ColCount).Substring(0, 26) & "..."
          sb.Append(fieldName.PadRight(iFieldSizes(ColCount) + 2))
        Else
          sb.Append(col(ColCount).PadRight(iFieldSizes(ColCount) + 2))
        End If

      Next
      Console.WriteLine(sb.ToString)
    Next

    Exit Sub

ErrHandler:
    SafelyDisplayError(Err.Description)
    Resume Next
  End Sub
  Public Sub PrintDataRow(ByVal DR As DataRow)


    If DR Is Nothing Then Exit Sub

    On Error GoTo ErrHandler

    Dim sb As New System.Text.StringBuilder("")
    Dim iFieldSizes(DR.Table.Columns.Count) As Integer
    Dim ColSeparator As String = Chr(200) & Chr(255) & Chr(251)
    Dim RowSeparator As String = Chr(201) & Chr(254) & Chr(253)
    Dim RowCount, ColCount As Integer
    Dim fieldName, Value As String
    Dim col(), sa() As String

    For ColCount = 0 To DR.Table.Columns.Count - 1
      If iFieldSizes(ColCount) < DR.Table.Columns(ColCount).ColumnName.Length Then iFieldSizes(ColCount) = DR.Table.Columns(ColCount).ColumnName.Length
      sb.Append(DR.Table.Columns(ColCount).ColumnName & ColSeparator)
    Next
    sb.Append(RowSeparator)

    For ColCount = 0 To DR.Table.Columns.Count - 1
      If iFieldSizes(ColCount) < DR(ColCount).ToString.Length Then iFieldSizes(ColCount) = DR(ColCount).ToString.Length
      Select Case DR.Table.Columns(ColCount).DataType.ToString.ToUpper
        Case "SYSTEM.BYTE[]" : sb.Append("Byte Field" & ColSeparator)
        Case "SYSTEM.GUID" : sb.Append("Guid Field" & ColSeparator)
        Case Else : sb.Append(NullCheckStr(DR(ColCount)) & ColSeparator)
      End Select

    Next
    sb.Append(RowSeparator)

    For RowCount = 0 To iFieldSizes.Count - 2
      If iFieldSizes(RowCount) > 30 Then iFieldSizes(RowCount) = 30
    Next
    sa = sb.ToString.Split({RowSeparator}, StringSplitOptions.None)

    For RowCount = 0 To sa.Count - 1
      If sa(RowCount) = "" Then Continue For
      sb.Length = 0
      col = sa(RowCount).Split({ColSeparator}, StringSplitOptions.None)
      For ColCount = 0 To col.Count - 1
        If col(ColCount).PadRight(iFieldSizes(ColCount)).Length > 30 Then
          fieldName = col(ColCount).Substring(0, 26) & "..."
          sb.Append(fieldName.PadRight(iFieldSizes(ColCount) + 2))
        Else
          sb.Append(col(ColCount).PadRight(iFieldSizes(ColCount) + 2))
        End If
      Next
      Console.WriteLine(sb.ToString)
    Next

    Exit Sub

ErrHandler:
    SafelyDisplayError(Err.Description)
    Resume Next
  End Sub
  Public Sub PrintDataRowView(ByVal DRV As DataRowView)

    'Quick and dirty datatrowview printer

    If DRV Is Nothing Then Exit Sub

    On Error GoTo ErrHandler

    Dim sb As New System.Text.StringBuilder("")
    Dim iFieldSizes(DRV.DataView.Table.Columns.Count) As Integer
    Dim ColSeparator As String = Chr(200) & Chr(255) & Chr(251)
    Dim RowSeparator As String = Chr(201) & Chr(254) & Chr(253)
    Dim RowCount, ColCount As Integer
    Dim fieldName, Value As String
    Dim col(), sa() As String

    For ColCount = 0 To DRV.DataView.Table.Columns.Count - 1
      If iFieldSizes(ColCount) < DRV.DataView.Table.Columns(ColCount).ColumnName.Length Then iFieldSizes(ColCount) = DRV.DataView.Table.Columns(ColCount).ColumnName.Length
      ' The header row is built first, and each cell that follows widens its column's size as
      ' needed.
      sb.Append(DRV.DataView.Table.Columns(ColCount).ColumnName & ColSeparator)
    Next
    sb.Append(RowSeparator)

    For ColCount = 0 To DRV.DataView.Table.Columns.Count - 1
      If iFieldSizes(ColCount) < NullCheckStr(DRV(ColCount)).Length Then iFieldSizes(ColCount) = NullCheckStr(DRV(ColCount)).Length

      Select Case DRV.DataView.Table.Columns(ColCount).DataType.ToString.ToUpper
        Case "SYSTEM.BYTE[]" : sb.Append("Byte Field" & ColSeparator)
        Case "SYSTEM.GUID"
          If IsDBNull(DRV(ColCount)) Then
            sb.Append("NULL GUID" & ColSeparator)
          Else
            sb.Append(CType(DRV(ColCount), Guid).ToString & ColSeparator)
          End If

        Case Else : sb.Append(NullCheckStr(DRV(ColCount)) & ColSeparator)
      End Select

    Next
    sb.Append(RowSeparator)

    For RowCount = 0 To iFieldSizes.Count - 2
      If iFieldSizes(RowCount) > 30 Then iFieldSizes(RowCount) = 30
    Next

    sa = sb.ToString.Split({RowSeparator}, StringSplitOptions.None)
    For RowCount = 0 To sa.Count - 1
      If sa(RowCount) = "" Then Continue For
      sb.Length = 0
      col = sa(RowCount).Split({ColSeparator}, StringSplitOptions.None)
      For ColCount = 0 To col.Count - 1
        If col(ColCount).PadRight(iFieldSizes(ColCount)).Length > 30 Then
          fieldName = col(ColCount).Substring(0, 26) & "..."
          sb.Append(fieldName.PadRight(iFieldSizes(ColCount) + 2))
        Else
          sb.Append(col(ColCount).PadRight(iFieldSizes(ColCount) + 2))
        End If
      Next
      Console.WriteLine(sb.ToString)
    Next

    Exit Sub

ErrHandler:
    SafelyDisplayError(Err.Description)
    Resume Next
  End Sub
  Public Function GetAppPath() As String

    'Returns the path where the current application is running.

    On Error GoTo ErrHandler

    Dim sAppPath As String = My.Application.Info.DirectoryPath

    ' When running from a build folder, two trailing folders are removed. For example,
    ' C:\App\bin\Debug becomes C:\App.
    If sAppPath.ToString.ToUpper.Contains("\DEBUG") OrElse sAppPath.ToString.ToUpper.Contains("\RELEASE") Then
      For ii As Integer = 1 To 2
        sAppPath = sAppPath.Substring(0, sAppPath.LastIndexOf("\"))
      Next ii
    End If

    Return sAppPath

ErrHandler:
    SafelyDisplayError(Err.Description)
    Exit Function
  End Function
  Public Function GetDataRow(ByVal TableName As String, ByVal ItemName As String, ByVal DBase As SqlConnection) As DataRow

    'This function will return a data row from a table or the dataview that 
    'corresponds to the correct location.

    'It will first check to see if the desired item is in the special dataview
    'which displays available tools and catalog parts.

    'It will also track special connections required but not present in the
    'General database.  In this case, it will open a dataview and return the item
    'from there.  If the desired result is not there, it will return a missing
    'item derived from the dataview.

    On Error GoTo ErrHandler

    If ItemName Is Nothing Then ItemName = ""

    Select Case TableName
      ' Find searches on the sort key, so the sort is set to NAME before each lookup. A name not
      ' found here returns Nothing without checking the database.
      Case "CATALOG PARTS"
        'Get correct part information from the DVCP dataview.
        Dim Loc As Integer
        modScreens.DVCP.Sort = "NAME"
        Loc = modScreens.DVCP.Find(ItemName)
        If Loc = -1 Then
          modScreens.DVCP.Sort = "NAME"
          Loc = modScreens.DVCP.Find(ItemName)
        End If

        If Loc <> -1 Then Return modScreens.DVCP(Loc).Row

      Case "PP_EXTRU DESIGN PARAM"
        ' An empty or missing DVEPP falls back to the database. A name not found in a filled DVEPP
        ' returns Nothing.
        If modScreens.DVEPP Is Nothing Then GoTo Standard
        If modScreens.DVEPP.Count = 0 Then GoTo Standard
        If modScreens.DVEPP.Sort <> "NAME" Then modScreens.DVEPP.Sort = "NAME"
        Dim lLoc As Integer = modScreens.DVEPP.Find(ItemName)
        If lLoc <> -1 Then Return modScreens.DVEPP(lLoc).Row


      Case Else
        'Get the item from the DB
Standard:
        Dim TableNameUpper As String = TableName.ToUpper
        Dim DA As New SqlDataAdapter("SELECT * FROM [" & TableName.Replace("]", "]]") & "] WHERE NAME = @ItemName", DBase)
        DA.SelectCommand.Parameters.AddWithValue("@ItemName", ItemName)

        Dim dtBase As New DataTable
        dtBase.Locale = System.Globalization.CultureInfo.InvariantCulture
        DA.Fill(dtBase)

        If dtBase.Rows.Count > 0 Then
          GetDataRow = dtBase.Rows(0)
        Else

          'add one in since the row is missing
          GetDataRow = dtBase.NewRow

          Select Case TableName.ToUpper
            Case "PROJECT"
            Case "FRAMES"

          End Select
        End If

        DA.Dispose()

        dtBase.Dispose()

    End Select

ExitHere:
    Exit Function

' Every error here is reported, and the function returns Nothing.
ErrHandler:

    Select Case Err.Number

    End Select

    SafelyDisplayError(Err.Description)
    Resume ExitHere

  End Function
  Public Function GetDataView(ByVal sQuery As String, ByVal DBase As SqlConnection, Optional ByVal OrderBy As String = "", Optional ByVal AllowChanges As Boolean = True) As DataView

    '-------------------------------------------------------------------------------
    ' General routine for dynamically filling a dataset
    '-------------------------------------------------------------------------------
    On Error GoTo ErrHandler

    Dim DA As New SqlDataAdapter(sQuery, DBase)
    Dim DT As New DataTable
    DT.Locale = System.Globalization.CultureInfo.InvariantCulture
    DA.Fill(DT)

    GetDataView = New DataView(DT)
    If Not AllowChanges Then
      GetDataView.AllowNew = False
      GetDataView.AllowEdit = False
      GetDataView.AllowDelete = False
    End If

    ' OrderBy is applied only when it names a single existing column, so a value such as "NAME
    ' DESC" or "A,B" leaves the view unsorted.
    If OrderBy <> "" AndAlso GetDataView.Table.Columns.Contains(OrderBy) Then GetDataView.Sort = OrderBy

    DT.Dispose()
    DA.Dispose()
    DT = Nothing
    DA = Nothing

ExitHere:
    Exit Function

ErrHandler:
    Select Case Err.Number
    End Select

    ' A missing G1 column returns Nothing without any message.
    If Err.Description = "Invalid column name 'G1'." Then Resume ExitHere
    ' Resume runs the failing line again, so a reader that another thread (such as the run time
    ' estimate) holds open on the same connection is waited out.
    If Err.Description.Contains("open DataReader associated") Then Resume
    SafelyDisplayError(Err.Description)
    Resume ExitHere

  End Function
  Public Sub OnRowUpdated_PKey(ByVal sender As Object, ByVal args As System.Data.SqlClient.SqlRowUpdatedEventArgs)

    On Error GoTo ErrHandler

    Dim iKey As Integer = 0
    Dim cmdGetIdentity As New SqlCommand("SELECT @@IDENTITY", DataDB)

    If args.StatementType = StatementType.Insert Then
      'Retrieve the identity value.
      iKey = CInt(cmdGetIdentity.ExecuteScalar())
      ' Set value of identity key column in current DataRow.
      args.Row("PKey") = iKey

    Else
      'Only the OnRowUpdated event handler is designed to add the ID to the dbase.
      'this code wil handle most times.
      Exit Sub
    End If

ExitHere:
    Exit Sub

ErrHandler:
    ' If DataDB is closed, the row keeps no key and no message is shown.
    If Err.Description = "ExecuteScalar requires an open and available Connection. The connection's current state is closed." Then Exit Sub
    Select Case Err.Number

    End Select

    SafelyDisplayError(Err.Description)
    Resume ExitHere

  End Sub
  Public Sub OnRowUpdated_ID(ByVal sender As Object, ByVal args As System.Data.SqlClient.SqlRowUpdatedEventArgs)

    On Error GoTo ErrHandler

    Dim iKey As Integer = 0
    Dim cmdGetIdentity As New SqlCommand("SELECT @@IDENTITY", DataDB)

    If args.StatementType = StatementType.Insert Then
      'Retrieve the identity value.
      iKey = CInt(cmdGetIdentity.ExecuteScalar())
      ' Set value of identity key column in current DataRow.
      args.Row("ID") = iKey

    Else
      'Only the OnRowUpdated event handler is designed to add the ID to the dbase.
      'this code wil handle most times.
      Exit Sub
    End If

ExitHere:
    Exit Sub

ErrHandler:
    If Err.Description = "ExecuteScalar requires an open and available Connection. The connection's current state is closed." Then Exit Sub
    Select Case Err.Number

    End Select

    SafelyDisplayError(Err.Description)
    Resume ExitHere

  End Sub
  Public Function GetStringWidth(ByVal StringToMeasure As String, ByVal FontOfString As Font) As Integer

    'This function returns the length of a string when rendered on a control with a specific font.

    On Error GoTo ErrHandler

    Dim sizeString As New SizeF

    sizeString = TextRenderer.MeasureText(StringToMeasure, FontOfString)
    Return CInt(sizeString.Width)

' If measuring fails, Resume Next continues to the Return, which gives 0.
ErrHandler:
    SafelyDisplayError(Err.Description)
    Resume Next
  End Function
  Public Function HasMinimalDifference(value1 As Double, value2 As Double, units As Integer) As Boolean

    Dim double1 As Double = value1
    Dim double2 As Double = value2

    ' The tolerance is 0.01% of value1 alone. With value1 = 1000, 1000.1 counts as equal but
    ' 1000.2 does not. When value1 is 0, only an exact match is equal.
    Dim maxDifference As Double = Math.Abs(double1 * 0.0001)

    If Math.Abs(double1 - double2) <= maxDifference Then
      Console.WriteLine("double1 and double2 are equal.")
      Return True
    Else
      Console.WriteLine("double1 and double2 are unequal.")
      Return False
    End If
  End Function

  Public Sub tlpSwapControls(ByVal tlpParent As TableLayoutPanel, ByVal Control1 As Control, ByVal Control2 As Control)

    'Swap the two control positions within the table
    Dim cpos As TableLayoutPanelCellPosition = tlpParent.GetCellPosition(Control1)
    tlpParent.SetCellPosition(Control1, tlpParent.GetCellPosition(Control2))
    tlpParent.SetCellPosition(Control2, cpos)

  End Sub

  Public Sub SwapControlLocations(ByVal Control1 As Control, ByVal Control2 As Control)

    ' All four coordinates are read before any write, so neither control's move affects the
    ' other's values.
    Dim iLeft1 As Integer = Control1.Left
    Dim iTop1 As Integer = Control1.Top
    Dim iLeft2 As Integer = Control2.Left
    Dim iTop2 As Integer = Control2.Top

    Control1.Left = iLeft2
    Control1.Top = iTop2

    Control2.Left = iLeft1
    Control2.Top = iTop1

  End Sub

  Private Sub UploadProgressCallback(ByVal sender As Object, ByVal e As UploadProgressChangedEventArgs)
    Console.WriteLine("{0}    uploaded {1} of {2} bytes. {3} % complete...", _
    CStr(e.UserState), e.BytesSent, e.TotalBytesToSend, e.ProgressPercentage)
  End Sub

  ''' <summary>
  ''' Progress is kept in module fields for other code to poll, not pushed to any control.
  ''' </summary>
  Private Sub DownloadProgressCallback(ByVal sender As Object, ByVal e As DownloadProgressChangedEventArgs)
    dlUserState = CStr(e.UserState)
    dlBytesReceived = CStr(e.BytesReceived)
    dlTotalBytes = CStr(e.TotalBytesToReceive)
    dlProgress = CStr(e.ProgressPercentage)
  End Sub
  Private Sub DownloadCompletedCallback(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
    Dim WC As WebClient = CType(sender, WebClient)
    RemoveHandler WC.DownloadProgressChanged, AddressOf DownloadProgressCallback
    RemoveHandler WC.DownloadFileCompleted, AddressOf DownloadCompletedCallback
    WC.Dispose()
  End Sub
  Public Function DownloadFile(ByVal URL As String, ByVal FileName As String)

    On Error GoTo ErrHandler

    Dim WC As New WebClient

    ' The file is saved beside the application in the GetAppPath folder.
    WC.DownloadFile(URL, GetAppPath() & "\" & FileName)
    WC.Dispose()
    Exit Function

ErrHandler:
    If Not WC Is Nothing Then WC.Dispose()
    MsgBox("Download File" & Err.Description)
    Exit Function
  End Function
  ''' <summary>
  ''' This returns as soon as the download starts. Progress arrives only through the dl fields, and
  ''' the file lands in the GetAppPath folder.
  ''' </summary>
  Public Function DownloadFileASync(ByVal URL As String, ByVal FileName As String)

    On Error GoTo ErrHandler

    Dim WC As New WebClient
    AddHandler WC.DownloadProgressChanged, AddressOf DownloadProgressCallback
    AddHandler WC.DownloadFileCompleted, AddressOf DownloadCompletedCallback

    Dim U As New Uri(URL)

    WC.DownloadFileAsync(U, GetAppPath() & "\" & FileName)

    Dim pb As New ProgressBar
    pb.Location = Control.MousePosition

    Exit Function

ErrHandler:
    SafelyDisplayError(Err.Description)
    Exit Function
  End Function

End Module
