' Brings the SQL Server database reached through DataDB up to the schema the rest of the program
' reads. It tests for each table, column and index before creating or changing it, so most steps
' do nothing on a database that already has them. The order is fixed: missing tables are created
' from one sys.tables listing, then old column names are renamed, then column groups are added
' table by table. Each check compares a wanted name against the column list of a SELECT * whose
' row filter normally matches nothing. Many additions are followed by UPDATEs that seed existing
' rows with defaults, RhinoVersion, ClampPositions results or values derived from Cutlist
' quantities. One shared error handler ends the run at the first failure and keeps whatever
' already ran.
Partial Module TPSUTIL

    Public Sub UpdateDatabaseTables()
        ' Any runtime error after this point, from SQL Server or from the .NET code, jumps to
        ' ErrorHandler. That handler reports the error and leaves the method, so the remaining
        ' steps are skipped and the steps already run stay in place. Most steps first check
        ' whether their change is still needed, so a later run resumes with the changes that are
        ' still outstanding.
        On Error GoTo ErrorHandler
        ' c starts at -1, the not-found marker for the angle motor's key in the MotorSettings
        ' block. The same variable is reused much later as the loop index over the Orders rows.
        Dim vw As DataView, c As Integer = -1
        Dim dcLabels As DataCls
        ' oCmd is built, run and disposed again for each direct ALTER below. These statements go
        ' to DataDB through SqlCommand, so DataDB must be an open SqlConnection when the method
        ' starts. iCnt takes ExecuteNonQuery's result, which is -1 for schema statements.
        Dim oCmd As SqlClient.SqlCommand, iCnt As Integer
        Dim sSQL As String

        ' SYS.TABLES lists the user tables of the connected database. The view is a snapshot taken
        ' before any CREATE below, which is enough because none of these CREATE statements depends
        ' on another.
        vw = modAlnoviaUtils.GetDataView("SELECT * FROM SYS.TABLES", DataDB, "", True)
        ' Sorting on name is required before Find. Find searches the sort key and returns -1 when
        ' no row has that table name, which is the only case in which the CREATE on the same line
        ' runs.
        vw.Sort = "name"
        ' New tables get their whole current column list at once. Any later ADD COLUMN step for a
        ' column already in that list is skipped, because the column check finds it present.
        If vw.Find("MotionLog") = -1 Then modAlnoviaUtils.ExecuteSQL("CREATE TABLE MotionLog (ID int primary key IDENTITY(1,1),TimeOfMove datetime,OrderName nvarchar(50),PartName nvarchar(50),MotorName nvarchar(50),AxisName nvarchar(50),Position real,IsDual bit,ScreenName nvarchar(50))", DataDB)
        ' A newly created JobTimeLog already has Finish and SecondsTaken. On such a database only
        ' the Complete column is added in the JobTimeLog block near the end.
        If vw.Find("JobTimeLog") = -1 Then modAlnoviaUtils.ExecuteSQL("CREATE TABLE JobTimeLog (ID int primary key IDENTITY(1,1),OrderID int,OrderName nvarchar(50),PartName nvarchar(50),Finish nvarchar(50),StartTime datetime,EndTime datetime,TimeTaken nvarchar(50),Quantity int,SecondsTaken int,Length real)", modAlnoviaUtils.DataDB)
        ' CutLength and SawSetting are part of this CREATE, so their later ALTER blocks skip on a
        ' new table. Quantity is not part of it, so every database still passes through the
        ' Quantity block once.
        If vw.Find("CalibrateDrillsSettings") = -1 Then modAlnoviaUtils.ExecuteSQL("CREATE TABLE CalibrateDrillsSettings (ID int primary key IDENTITY(1,1),TopOn bit,TopTool nvarchar(25),TopChuck nvarchar(25),TopTap bit,TopX real,TopY real,TopZ real,TopDepth real,FrontOn bit,FrontTool nvarchar(25),FrontChuck nvarchar(25),FrontTap bit,FrontX real,FrontY real,FrontZ real,FrontDepth real,BottomOn bit,BottomTool nvarchar(25),BottomChuck nvarchar(25),BottomTap bit,BottomX real,BottomY real,BottomZ real,BottomDepth real,BackOn bit,BackTool nvarchar(25),BackChuck nvarchar(25),BackTap bit,BackX real,BackY real,BackZ real,BackDepth real,PartLength real,PartHeight real,PartDepth real,IPlaneTop real,IPlaneFront real,IPlaneBottom real,IPlaneBack real,CutLength real,SawSetting int,Trim real)", modAlnoviaUtils.DataDB)
        ' The CREATE omits FirstName, LastName, Email and PhotoLocation. Both old and newly
        ' created Users tables pick them up through the FirstName check further down.
        If vw.Find("Users") = -1 Then modAlnoviaUtils.ExecuteSQL("CREATE TABLE Users (PKey int primary key IDENTITY(1,1),UserID nvarchar(25),Password nvarchar(25),ClearanceLevel nvarchar(25))", modAlnoviaUtils.DataDB)
        ' The brackets are required because [Pusher Position], [C-Diameter] and [T-Diameter]
        ' contain a space or a hyphen. CutlistID, Batch, Barcode and Sent are not in this list;
        ' the two FabLog blocks below add them on every database, including one created here.
        If vw.Find("FabLog") = -1 Then modAlnoviaUtils.ExecuteSQL("CREATE TABLE FabLog (ID int primary key IDENTITY(1,1),[Pusher Position] real,Type nvarchar(50),Location nvarchar(25),Angle real,XPosition real,YPosition real,ZPosition real,YShift real,Height real,Width real,[C-Diameter] real,DrillDepth real,StickEnd nvarchar(25),FabCode nvarchar(25),IsComplete bit,HasCollision nvarchar(25),StartTime nvarchar(50),EndTime nvarchar(50),[T-Diameter] real,TimeTaken time(7),PartName nvarchar(250),PartFinish nvarchar(250),JobName nvarchar(250))", DataDB)
        ' This ColorMenu table is unrelated to the ColorMenu bit column that is later added to
        ' SystemSettings. They only share a name.
        If vw.Find("ColorMenu") = -1 Then modAlnoviaUtils.ExecuteSQL("CREATE TABLE ColorMenu (ID int primary key IDENTITY(1,1),PartName nvarchar(50),Finish nvarchar(50),SortOrder int,Color nvarchar(50),Caption nvarchar(50))", modAlnoviaUtils.DataDB)
        ' The sample-label step at the end of the method queries Labels. Creating the table here
        ' guarantees that query has a table to read even on a fresh database.
        If vw.Find("Labels") = -1 Then modAlnoviaUtils.ExecuteSQL("CREATE TABLE Labels (ID int primary key IDENTITY(1,1),LabelName nvarchar(50))", modAlnoviaUtils.DataDB)
        If vw.Find("LabelDetails") = -1 Then modAlnoviaUtils.ExecuteSQL("CREATE TABLE LabelDetails (ID int primary key IDENTITY(1,1),LabelID int,FormWidth int,FormLength int,Speed int,Density int,Direction nvarchar(25))", modAlnoviaUtils.DataDB)
        ' IsBarcode, FieldTable, Delimiter, FracDec and FieldGUID are not part of this CREATE. A
        ' brand-new LabelFields table therefore passes through all five LabelFields ALTER blocks
        ' in the same run.
        If vw.Find("LabelFields") = -1 Then modAlnoviaUtils.ExecuteSQL("CREATE TABLE LabelFields (ID int primary key IDENTITY(1,1),LabelID int,FieldName nvarchar(50),Horizontal int,Vertical int,Rotation int,Font int,HSize int,VSize int,Image nvarchar(25),TestData nvarchar(50))", modAlnoviaUtils.DataDB)
        ' LabelFieldID and FieldGUID are added to LabelBarcodes further down, both for old tables
        ' and for one created here.
        If vw.Find("LabelBarcodes") = -1 Then modAlnoviaUtils.ExecuteSQL("CREATE TABLE LabelBarcodes (ID int primary key IDENTITY(1,1),LabelID int,BarcodeName nvarchar(50),Horizontal int,Vertical int,Rotation int,Barcode int,Bar int,WideBar int,Height int,Text nvarchar(25),TestData nvarchar(50))", modAlnoviaUtils.DataDB)
        If vw.Find("TotalsLog") = -1 Then modAlnoviaUtils.ExecuteSQL("CREATE TABLE TotalsLog (ID int primary key IDENTITY(1,1),PatternsCompleted int,TotalYield real,CutsCompleted int,PartsCreated int,ManualCuts int)", modAlnoviaUtils.DataDB)
        ' QCLog is only created here; none of its columns is checked or altered later in this
        ' method.
        If vw.Find("QCLog") = -1 Then modAlnoviaUtils.ExecuteSQL("CREATE TABLE QCLog (ID int primary key IDENTITY(1,1),UserID nvarchar(25),JobName nvarchar(250),Batch nvarchar(100),PartName nvarchar(100),Time datetime)", modAlnoviaUtils.DataDB)
        vw.Dispose()
        vw = Nothing


        ' Filtering on PKey = -1 gives an empty row set in normal data. The returned DataTable
        ' still carries every column of the table, and the column names are all these checks use.
        ' Outputs, Inputs and the other tables read this way without a CREATE above must already
        ' exist.
        vw = modAlnoviaUtils.GetDataView("SELECT * FROM Outputs WHERE PKey = -1", modAlnoviaUtils.DataDB, "", True)
        ' The rename runs only when the old MachineType column exists and MachineNumber does not;
        ' if both exist, nothing changes. Because this comes before the Outputs MachineNumber ADD
        ' further down, an old table keeps its values under the new name, and the ADD and its
        ' RhinoVersion fill are skipped.
        If vw.Table.Columns.Contains("MachineType") Then
            If Not vw.Table.Columns.Contains("MachineNumber") Then
                ' sp_rename with the COLUMN type renames the column in place, so its data and type
                ' carry over unchanged.
                modAlnoviaUtils.ExecuteSQL("EXEC sp_RENAME 'Outputs.MachineType' , 'MachineNumber', 'COLUMN'", modAlnoviaUtils.DataDB)
            Else
            End If
        End If
        vw.Dispose()
        vw = Nothing

        ' This is the same rename for Inputs. It must precede the Inputs MachineNumber ADD near
        ' the SystemSettings section so that the ADD finds the renamed column and skips.
        vw = modAlnoviaUtils.GetDataView("SELECT * FROM Inputs WHERE PKey = -1", modAlnoviaUtils.DataDB, "", True)
        If vw.Table.Columns.Contains("MachineType") Then
            If Not vw.Table.Columns.Contains("MachineNumber") Then
                modAlnoviaUtils.ExecuteSQL("EXEC sp_RENAME 'Inputs.MachineType' , 'MachineNumber', 'COLUMN'", modAlnoviaUtils.DataDB)
            Else
            End If
        End If
        vw.Dispose()
        vw = Nothing

        ' The CutlistID test stands for all three columns added together. If a table already had
        ' Batch or Barcode but not CutlistID, the ALTER would fail on the duplicate name and the
        ' handler would end the method.
        vw = modAlnoviaUtils.GetDataView("SELECT * FROM FabLog WHERE ID = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vw.Table.Columns.Contains("CutlistID") Then
            ' The view is released before the ALTER, and the next block fetches a new one. Each
            ' check therefore sees the column list as it is at that point.
            vw.Dispose()
            vw = Nothing
            sSQL = "ALTER TABLE [FabLog] ADD CutlistID int, Batch nvarchar(50), Barcode nvarchar(50)"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing
        End If
        ' The view is read again here because the previous block may have disposed it. A fresh
        ' read also shows the columns that block just added.
        vw = modAlnoviaUtils.GetDataView("SELECT * FROM FabLog WHERE ID = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vw.Table.Columns.Contains("Sent") Then
            vw.Dispose()
            vw = Nothing
            ' Sent is added as a nullable bit with no default, so existing FabLog rows hold NULL
            ' in it.
            sSQL = "ALTER TABLE [FabLog] ADD Sent bit"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing
        End If

        ' On a CalibrateDrillsSettings table just created at the top, CutLength already exists, so
        ' this block and the SawSetting block below are skipped.
        vw = modAlnoviaUtils.GetDataView("SELECT * FROM CalibrateDrillsSettings WHERE ID = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vw.Table.Columns.Contains("CutLength") Then
            vw.Dispose()
            vw = Nothing


            sSQL = "ALTER TABLE [CalibrateDrillsSettings] ADD CutLength REAL"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing
        End If

        vw = modAlnoviaUtils.GetDataView("SELECT * FROM CalibrateDrillsSettings WHERE ID = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vw.Table.Columns.Contains("SawSetting") Then
            vw.Dispose()
            vw = Nothing

            sSQL = "ALTER TABLE [CalibrateDrillsSettings] ADD SawSetting int"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing
        End If

        ' Quantity is in no CREATE statement, so any database, old or new, runs this block exactly
        ' once, on the first run after the column is missing.
        vw = modAlnoviaUtils.GetDataView("SELECT * FROM CalibrateDrillsSettings WHERE ID = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vw.Table.Columns.Contains("Quantity") Then
            vw.Dispose()
            vw = Nothing

            sSQL = "ALTER TABLE [CalibrateDrillsSettings] ADD Quantity int"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing

            ' A plain ADD leaves existing rows at NULL, so this UPDATE gives every calibration row
            ' already stored a quantity of 1. On a table created empty at the top it updates
            ' nothing.
            modAlnoviaUtils.ExecuteSQL("UPDATE CalibrateDrillsSettings SET Quantity = 1", modAlnoviaUtils.DataDB)

        End If


        ' The whole MotorSettings block is keyed on the absence of MachineNumber, so it runs only
        ' once per database. All rows are loaded, with no key filter, because specific motors are
        ' looked up by motor_name.
        Dim vwMotor As DataView = modAlnoviaUtils.GetDataView("SELECT * FROM MotorSettings", modAlnoviaUtils.DataDB, "", True)
        Dim MotorIDIndex As Integer = -1
        If Not vwMotor.Table.Columns.Contains("MachineNumber") Then
            ' When bHasMiter is False, the motors named stroke and angle are located so they can
            ' be deleted after the ALTER. When it is True, both markers stay -1 and no motor rows
            ' are removed.
            If Not bHasMiter Then
                vwMotor.Sort = "motor_name"
                ' Find returns a position in the sorted view, or -1 when no row matches. The next
                ' line replaces that position with the row's PKey. Example: stroke at view
                ' position 3 with PKey 17 leaves MotorIDIndex at 17, and row 17 is deleted below.
                MotorIDIndex = vwMotor.Find("stroke")
                If MotorIDIndex <> -1 Then MotorIDIndex = vwMotor.Item(MotorIDIndex).Item("PKey")

                ' The angle motor follows the same two steps: a view position from Find, then that
                ' row's PKey, or -1 when no angle motor exists.
                c = vwMotor.Find("angle")
                If Not c = -1 Then c = vwMotor.Item(c).Item("PKey")
            End If

            ' The keys are read before the view is released; from here on only MotorIDIndex and c
            ' carry them.
            vwMotor.Dispose()
            vwMotor = Nothing


            ' MachineNumber and YOffset are added in one statement, so the MachineNumber test
            ' covers both columns.
            sSQL = "ALTER TABLE [MotorSettings] ADD MachineNumber REAL, YOffset REAL"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing

            ' The deletes use the PKeys captured before the ALTER. A marker still at -1 means that
            ' motor was not found, so no DELETE is sent for it.
            If Not MotorIDIndex = -1 Then modAlnoviaUtils.ExecuteSQL("DELETE FROM MotorSettings WHERE PKey = " & MotorIDIndex, modAlnoviaUtils.DataDB)
            If Not c = -1 Then modAlnoviaUtils.ExecuteSQL("DELETE FROM MotorSettings WHERE PKey = " & c, modAlnoviaUtils.DataDB)

            ' Every motor row left after the deletes gets the current RhinoVersion value, written
            ' into the SQL as text. YOffset is not filled and stays NULL.
            modAlnoviaUtils.ExecuteSQL("UPDATE MotorSettings SET MachineNumber = " & RhinoVersion, modAlnoviaUtils.DataDB)
        End If

        vwMotor = modAlnoviaUtils.GetDataView("SELECT * FROM MotorSettings", modAlnoviaUtils.DataDB, "", True)
        ' MotorSettings is read again because the earlier view was released inside the block
        ' above.
        If Not vwMotor.Table.Columns.Contains("CalibrationTorque") Then
            ' The new column is nullable, so under SQL Server DEFAULT(0) only fills rows inserted
            ' later without a value. Rows already present keep NULL in CalibrationTorque.
            modAlnoviaUtils.ExecuteSQL("ALTER TABLE [MotorSettings] ADD CalibrationTorque REAL DEFAULT(0)", modAlnoviaUtils.DataDB)
        End If


        ' Outputs skips this block when the earlier rename already produced MachineNumber.
        ' Otherwise the column is added and every row is filled from RhinoVersion, the same way
        ' the motor rows are.
        vw = modAlnoviaUtils.GetDataView("SELECT * FROM Outputs WHERE PKey = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vw.Table.Columns.Contains("MachineNumber") Then
            vw.Dispose()
            vw = Nothing

            sSQL = "ALTER TABLE [Outputs] ADD MachineNumber REAL"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing

            modAlnoviaUtils.ExecuteSQL("UPDATE Outputs SET MachineNumber = " & RhinoVersion, modAlnoviaUtils.DataDB)

        End If

        ' FirstName, LastName, Email and PhotoLocation arrive together, so FirstName alone decides
        ' whether the group is added. Existing users get NULL in all four.
        vw = modAlnoviaUtils.GetDataView("SELECT * FROM Users WHERE PKey = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vw.Table.Columns.Contains("FirstName") Then
            vw.Dispose()
            vw = Nothing


            sSQL = "ALTER TABLE [Users] ADD FirstName nvarchar(50), LastName nvarchar(50), Email nvarchar(50), PhotoLocation nvarchar(250)"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing

        End If


        ' LabelOffset stands for the five Extrusion columns added together: LabelOffset,
        ' Multiplier, LabelQuantity, MatchPart and Multiples.
        vw = modAlnoviaUtils.GetDataView("SELECT * FROM Extrusion WHERE PKey = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vw.Table.Columns.Contains("LabelOffset") Then
            vw.Dispose()
            vw = Nothing

            sSQL = "ALTER TABLE [Extrusion] ADD LabelOffset REAL, Multiplier int, LabelQuantity REAL, MatchPart nvarchar(50), Multiples REAL"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing
        End If

        vw = modAlnoviaUtils.GetDataView("SELECT * FROM Extrusion WHERE PKey = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vw.Table.Columns.Contains("ALOffset") Then
            vw.Dispose()
            vw = Nothing

            ' ALOffset is nullable, so its DEFAULT(0) does not reach rows that already exist. The
            ' UPDATE after the ALTER writes 0 into those rows as well.
            sSQL = "ALTER TABLE [Extrusion] ADD ALOffset REAL DEFAULT(0)"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing

            modAlnoviaUtils.ExecuteSQL("UPDATE Extrusion SET ALOffset = 0", modAlnoviaUtils.DataDB)
        End If

        vw = modAlnoviaUtils.GetDataView("SELECT * FROM Extrusion WHERE PKey = -1", modAlnoviaUtils.DataDB, "", True)
        ' BevelFeed is added with no default or fill, so existing Extrusion rows hold NULL in it.
        If Not vw.Table.Columns.Contains("BevelFeed") Then
            vw.Dispose()
            vw = Nothing

            sSQL = "ALTER TABLE [Extrusion] ADD BevelFeed REAL"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing

        End If

        ' Unlike the other checks, this query has no key filter, so it loads every LabelFields row
        ' even though only the column list is examined.
        vw = modAlnoviaUtils.GetDataView("SELECT * FROM LabelFields", modAlnoviaUtils.DataDB, "", True)
        If Not vw.Table.Columns.Contains("IsBarcode") Then
            vw.Dispose()
            vw = Nothing

            sSQL = "ALTER TABLE [LabelFields] ADD IsBarcode bit"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing
        End If

        ' From here on LabelFields is read with ID = -1, which matches the ID key given to this
        ' table by the CREATE at the top.
        vw = modAlnoviaUtils.GetDataView("SELECT * FROM LabelFields WHERE ID = -1", modAlnoviaUtils.DataDB, "", True)
        ' FieldTable, Delimiter, FracDec and FieldGUID each have their own check and ALTER. Any
        ' one of them can be added on its own without affecting the others.
        If Not vw.Table.Columns.Contains("FieldTable") Then
            vw.Dispose()
            vw = Nothing

            sSQL = "ALTER TABLE [LabelFields] ADD FieldTable nvarchar(50)"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing
        End If

        vw = modAlnoviaUtils.GetDataView("SELECT * FROM LabelFields WHERE ID = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vw.Table.Columns.Contains("Delimiter") Then
            vw.Dispose()
            vw = Nothing

            sSQL = "ALTER TABLE [LabelFields] ADD Delimiter nvarchar(25)"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing
        End If

        vw = modAlnoviaUtils.GetDataView("SELECT * FROM LabelFields WHERE ID = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vw.Table.Columns.Contains("FracDec") Then
            vw.Dispose()
            vw = Nothing

            sSQL = "ALTER TABLE [LabelFields] ADD FracDec nvarchar(25)"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing
        End If

        vw = modAlnoviaUtils.GetDataView("SELECT * FROM LabelFields WHERE ID = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vw.Table.Columns.Contains("FieldGUID") Then
            vw.Dispose()
            vw = Nothing

            sSQL = "ALTER TABLE [LabelFields] ADD FieldGUID nvarchar(50)"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing
        End If


        ' LabelBarcodes is keyed on ID, as created at the top. LabelFieldID and FieldGUID are
        ' added in separate steps.
        vw = modAlnoviaUtils.GetDataView("SELECT * FROM LabelBarcodes WHERE ID = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vw.Table.Columns.Contains("LabelFieldID") Then
            vw.Dispose()
            vw = Nothing

            sSQL = "ALTER TABLE [LabelBarcodes] ADD LabelFieldID int"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing

        End If

        vw = modAlnoviaUtils.GetDataView("SELECT * FROM LabelBarcodes WHERE ID = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vw.Table.Columns.Contains("FieldGUID") Then
            vw.Dispose()
            vw = Nothing

            sSQL = "ALTER TABLE [LabelBarcodes] ADD FieldGUID nvarchar(50)"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing
        End If

        ' FAB_SEQ is re-read before each of its four checks. The view is released only when a
        ' column is added, and each new read reflects the latest columns.
        vw = modAlnoviaUtils.GetDataView("SELECT * FROM FAB_SEQ WHERE PKey = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vw.Table.Columns.Contains("CutlistID") Then
            vw.Dispose()
            vw = Nothing

            sSQL = "ALTER TABLE [FAB_SEQ] ADD CutlistID int"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing

        End If

        vw = modAlnoviaUtils.GetDataView("SELECT * FROM FAB_SEQ WHERE PKey = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vw.Table.Columns.Contains("FabDataID") Then
            vw.Dispose()
            vw = Nothing

            sSQL = "ALTER TABLE [FAB_SEQ] ADD FabDataID int"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing

        End If

        vw = modAlnoviaUtils.GetDataView("SELECT * FROM FAB_SEQ WHERE PKey = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vw.Table.Columns.Contains("TempID") Then
            vw.Dispose()
            vw = Nothing

            ' TempID is a nullable uniqueidentifier, so existing FAB_SEQ rows hold NULL until
            ' other code assigns values.
            sSQL = "ALTER TABLE [FAB_SEQ] ADD TempID uniqueidentifier"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing

        End If

        vw = modAlnoviaUtils.GetDataView("SELECT * FROM FAB_SEQ WHERE PKey = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vw.Table.Columns.Contains("CenterOffset") Then
            vw.Dispose()
            vw = Nothing

            ' CenterOffset is a nullable real with no fill, so existing sequence rows keep NULL.
            sSQL = "ALTER TABLE [FAB_SEQ] ADD CenterOffset real"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing

        End If
        ' Extrusion is checked again here for CustomLabel and then MatchFinish. Each check
        ' re-reads the columns, so the order relative to the earlier Extrusion blocks does not
        ' matter.
        vw = modAlnoviaUtils.GetDataView("SELECT * FROM Extrusion WHERE PKey = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vw.Table.Columns.Contains("CustomLabel") Then
            vw.Dispose()
            vw = Nothing


            sSQL = "ALTER TABLE [Extrusion] ADD CustomLabel nvarchar(50)"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing
        End If


        vw = modAlnoviaUtils.GetDataView("SELECT * FROM Extrusion WHERE PKey = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vw.Table.Columns.Contains("MatchFinish") Then
            vw.Dispose()
            vw = Nothing


            sSQL = "ALTER TABLE [Extrusion] ADD MatchFinish nvarchar(50)"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing
        End If

        ' MergeInfo is read once and used for all three checks below. The ALTERs change the
        ' database but not this in-memory column list. That is enough because each check looks for
        ' a different column that no earlier ALTER in this group adds.
        vw = modAlnoviaUtils.GetDataView("SELECT * FROM MergeInfo WHERE PKey = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vw.Table.Columns.Contains("F_Barcode") Then


            sSQL = "ALTER TABLE [MergeInfo] ADD F_Barcode int"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing
        End If
        If Not vw.Table.Columns.Contains("F_StickID") Then


            sSQL = "ALTER TABLE [MergeInfo] ADD F_StickID int"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing
        End If

        If Not vw.Table.Columns.Contains("F_FrameSet") Then
            ' The F_FrameSet test covers the five columns F_FrameSet, F_FrameName, F_Panel, F_Row
            ' and F_Function, which are added together.
            sSQL = "ALTER TABLE [MergeInfo] ADD F_FrameSet int, F_FrameName int, F_Panel int, F_Row int, F_Function int"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing
        End If
        ' The view is released only after the third MergeInfo check, because all three checks read
        ' the same column list.
        vw.Dispose()
        vw = Nothing

        ' Each PatternDetails check below re-reads the table, so every test sees the columns added
        ' by the previous one.
        vw = modAlnoviaUtils.GetDataView("SELECT * FROM PatternDetails WHERE PKey = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vw.Table.Columns.Contains("Orientation") Then

            sSQL = "ALTER TABLE [PatternDetails] ADD Orientation nvarchar(25)"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing
        End If
        vw = modAlnoviaUtils.GetDataView("SELECT * FROM PatternDetails WHERE PKey = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vw.Table.Columns.Contains("CutlistName") Then

            ' CutlistName and Batch are added together, and the CutlistName test stands for both.
            sSQL = "ALTER TABLE [PatternDetails] ADD CutlistName nvarchar(50), Batch nvarchar(50)"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing
        End If
        vw = modAlnoviaUtils.GetDataView("SELECT * FROM PatternDetails WHERE PKey = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vw.Table.Columns.Contains("BIN_INFO") Then

            sSQL = "ALTER TABLE [PatternDetails] ADD BIN_INFO nvarchar(250)"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing
        End If
        vw = modAlnoviaUtils.GetDataView("SELECT * FROM PatternDetails WHERE PKey = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vw.Table.Columns.Contains("LeadAngleType") Then
            ' LeadAngleType and TrailAngleType travel as a pair, keyed on LeadAngleType. Cutlist
            ' gets the same pair, but through its MaterialFlow group.
            sSQL = "ALTER TABLE [PatternDetails] ADD LeadAngleType nvarchar(25), TrailAngleType nvarchar(25)"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing
        End If
        vw = modAlnoviaUtils.GetDataView("SELECT * FROM PatternDetails WHERE PKey = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vw.Table.Columns.Contains("Remarks") Then
            ' Remarks uses nvarchar(MAX), so the column has no fixed length limit.
            sSQL = "ALTER TABLE [PatternDetails] ADD Remarks nvarchar(MAX)"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing
        End If
        vw = modAlnoviaUtils.GetDataView("SELECT * FROM Extrusion WHERE PKey = -1", modAlnoviaUtils.DataDB, "", True)
        ' IPLANEBOTTOM and IPLANEBACK are added together, keyed on IPLANEBOTTOM.
        If Not vw.Table.Columns.Contains("IPLANEBOTTOM") Then
            sSQL = "ALTER TABLE [Extrusion] ADD IPLANEBOTTOM REAL, IPLANEBACK REAL"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing
        End If

        ' A single Cutlist read serves every check through the rename below. Each ALTER adds names
        ' that are absent from this snapshot, so the outdated column list never causes a column to
        ' be added twice.
        vw = modAlnoviaUtils.GetDataView("SELECT * FROM Cutlist WHERE PKey = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vw.Table.Columns.Contains("ReinforcementCode") Then
            ' The ReinforcementCode test decides for all ten columns in this statement. If any of
            ' the other nine existed alone, the ALTER would fail and the handler would end the
            ' run.
            sSQL = "ALTER TABLE [Cutlist] ADD ReinforcementCode nvarchar(50), WindowHeight nvarchar(50), WindowWidth nvarchar(50), ToolingCode nvarchar(100), ProductLine nvarchar(100), PartDescription nvarchar(50), Balance nvarchar(100), QASetting1 nvarchar(250), QASetting2 nvarchar(250), PartRouting nvarchar(100)"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing
        End If

        If Not vw.Table.Columns.Contains("TopTool") Then
            ' The TopTool test covers all four tool columns added together: TopTool, FrontTool,
            ' BottomTool and BackTool.
            sSQL = "ALTER TABLE [Cutlist] ADD TopTool nvarchar(50), FrontTool nvarchar(50), BottomTool nvarchar(50), BackTool nvarchar(50)"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing
        End If

        If Not vw.Table.Columns.Contains("MaterialFlow") Then
            ' MaterialFlow stands for the five columns added together, including LeadAngleType and
            ' TrailAngleType.
            sSQL = "ALTER TABLE [Cutlist] ADD MaterialFlow nvarchar(50), CartNumber nvarchar(25), CartRow nvarchar(25), LeadAngleType nvarchar(25), TrailAngleType nvarchar(25)"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing
        End If

        If Not vw.Table.Columns.Contains("IsRecut") Then
            ' SQL Server fills existing rows with the default when a NOT NULL column with a
            ' default is added. Every current Cutlist row therefore starts with IsRecut = 0
            ' without a separate UPDATE.
            sSQL = "ALTER TABLE [Cutlist] ADD IsRecut BIT NOT NULL DEFAULT(0)"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing
        End If

        ' TempID must exist before the IX_CUTLIST index is built further down, because that index
        ' is defined on this column.
        If Not vw.Table.Columns.Contains("TempID") Then
            sSQL = "ALTER TABLE [Cutlist] ADD TempID uniqueidentifier"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing
        End If

        If Not vw.Table.Columns.Contains("Skipped") Then
            ' Skipped follows the IsRecut pattern: NOT NULL with DEFAULT(0), so existing rows read
            ' 0.
            sSQL = "ALTER TABLE [Cutlist] ADD Skipped BIT NOT NULL DEFAULT(0)"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing
        End If

        If Not vw.Table.Columns.Contains("LockSetting") Then
            sSQL = "ALTER TABLE [Cutlist] ADD LockSetting nvarchar(50)"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing
        End If

        ' DrillLocation1A through DrillLocation4A are checked one by one. A table that already has
        ' some of them gets only the missing ones.
        If Not vw.Table.Columns.Contains("DrillLocation1A") Then
            sSQL = "ALTER TABLE [Cutlist] ADD DrillLocation1A nvarchar(50)"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing
        End If
        If Not vw.Table.Columns.Contains("DrillLocation2A") Then
            sSQL = "ALTER TABLE [Cutlist] ADD DrillLocation2A nvarchar(50)"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing
        End If
        If Not vw.Table.Columns.Contains("DrillLocation3A") Then
            sSQL = "ALTER TABLE [Cutlist] ADD DrillLocation3A nvarchar(50)"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing
        End If
        If Not vw.Table.Columns.Contains("DrillLocation4A") Then
            sSQL = "ALTER TABLE [Cutlist] ADD DrillLocation4A nvarchar(50)"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing
        End If

        ' Because the snapshot predates the ALTERs above, this test sees the table's original
        ' names. CutListName is renamed to OrderLineWindow only while the old name is still
        ' present.
        If vw.Table.Columns.Contains("CutListName") Then
            sSQL = "sp_rename 'Cutlist.CutListName', 'OrderLineWindow', 'COLUMN'"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing
        End If

        ' The Cutlist view is released only after every check has used it.
        vw.Dispose()
        vw = Nothing

        vw = modAlnoviaUtils.GetDataView("SELECT * FROM ChuckLibrary2 WHERE PKey = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vw.Table.Columns.Contains("IsDefault") Then
            vw.Dispose()
            vw = Nothing

            ' IsDefault is NOT NULL with DEFAULT(0), so every existing chuck row starts out with
            ' 0.
            sSQL = "ALTER TABLE [ChuckLibrary2] ADD IsDefault BIT NOT NULL DEFAULT(0)"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing
        End If


        vw = modAlnoviaUtils.GetDataView("SELECT * FROM ChuckLibrary2 WHERE ChuckName = 'HSK4001'", modAlnoviaUtils.DataDB, "", True)

        modAlnoviaUtils.ExecuteSQL("UPDATE ChuckLibrary2 SET ChuckName = 'HSK4001' WHERE ChuckName = 'HSK4001'", modAlnoviaUtils.DataDB)


        ' Unlike most steps, this one is not guarded by the column's current type. Whenever
        ' PatternData exists, the ALTER COLUMN to NVARCHAR(MAX) is sent again on each run.
        vw = modAlnoviaUtils.GetDataView("SELECT * FROM FabData WHERE PKey = -1", modAlnoviaUtils.DataDB, "", True)
        If vw.Table.Columns.Contains("PatternData") Then
            vw.Dispose()
            vw = Nothing

            sSQL = "ALTER TABLE [FabData] ALTER COLUMN PatternData NVARCHAR(MAX)"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing
        End If

        vw = modAlnoviaUtils.GetDataView("SELECT * FROM FabData WHERE PKey = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vw.Table.Columns.Contains("TempCutlistID") Then


            ' TempCutlistID must exist before IX_FabData is created below, because that index is
            ' built on this column.
            sSQL = "ALTER TABLE [FabData] ADD TempCutlistID uniqueidentifier"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing

        End If
        vw.Dispose()
        vw = Nothing

        vw = modAlnoviaUtils.GetDataView("SELECT * FROM FabData WHERE PKey = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vw.Table.Columns.Contains("BottomIPlane") Then
            ' BottomIPlane and BackIPlane are added together, keyed on BottomIPlane, and left NULL
            ' in existing rows.
            sSQL = "ALTER TABLE [FabData] ADD BottomIPlane real, BackIPlane real"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing
        End If
        vw.Dispose()
        vw = Nothing


        vw = modAlnoviaUtils.GetDataView("SELECT * FROM FabData WHERE PKey = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vw.Table.Columns.Contains("Pocket") Then
            ' Pocket stands for the seven columns added together. The brackets are required
            ' because [2ndPass] begins with a digit. Tap, [2ndPass], Skip and Clockwise are NOT
            ' NULL, so existing rows get 0. Steps is nullable, so its DEFAULT(1) does not reach
            ' old rows, which is why Steps is set by an UPDATE below.
            sSQL = "ALTER TABLE [FabData] ADD Steps int DEFAULT(1), Pocket nvarchar(25), Tap BIT NOT NULL DEFAULT(0), [2ndPass] BIT NOT NULL DEFAULT(0), UniqueFabID uniqueidentifier, Skip BIT NOT NULL DEFAULT(0), Clockwise BIT NOT NULL DEFAULT(0)"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing
            ' These UPDATEs give every existing row Steps = 1 and Pocket = 'N/A', and turn NULL
            ' Width, Height and Diameter into 0. Those three columns are not added in this method,
            ' so FabData must already have them.
            modAlnoviaUtils.ExecuteSQL("UPDATE FabData SET Steps = 1", modAlnoviaUtils.DataDB)
            modAlnoviaUtils.ExecuteSQL("UPDATE FabData SET Pocket = 'N/A'", modAlnoviaUtils.DataDB)
            modAlnoviaUtils.ExecuteSQL("UPDATE FabData SET Width = 0 WHERE Width IS NULL", modAlnoviaUtils.DataDB)
            modAlnoviaUtils.ExecuteSQL("UPDATE FabData SET Height = 0 WHERE Height IS NULL", modAlnoviaUtils.DataDB)
            modAlnoviaUtils.ExecuteSQL("UPDATE FabData SET Diameter = 0 WHERE Diameter IS NULL", modAlnoviaUtils.DataDB)
        End If
        vw.Dispose()
        vw = Nothing


        vw = modAlnoviaUtils.GetDataView("SELECT * FROM FabData WHERE PKey = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vw.Table.Columns.Contains("SRaC") Then
            ' SRaC is NOT NULL with DEFAULT(0), so current FabData rows read 0 without any UPDATE.
            sSQL = "ALTER TABLE [FabData] ADD SRaC bit NOT NULL DEFAULT(0)"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing
        End If
        vw.Dispose()
        vw = Nothing

        ' Only IX_CUTLIST is looked up, and sys.indexes is searched by name across all tables.
        ' Both indexes are created together, so finding IX_CUTLIST also counts as having
        ' IX_FabData. This step must follow the TempID and TempCutlistID additions, because the
        ' CREATE INDEX statements need those columns.
        vw = modAlnoviaUtils.GetDataView("SELECT * FROM sys.indexes WHERE (name='IX_CUTLIST')", modAlnoviaUtils.DataDB, "", True)
        If vw.Count = 0 Then

            modAlnoviaUtils.ExecuteSQL("CREATE NONCLUSTERED INDEX [IX_CUTLIST] ON CUTLIST([TempID] ASC)", modAlnoviaUtils.DataDB)
            modAlnoviaUtils.ExecuteSQL("CREATE NONCLUSTERED INDEX [IX_FabData] ON FabData([TempCutlistID] ASC)", modAlnoviaUtils.DataDB)
        End If
        vw.Dispose()
        vw = Nothing


        ' If Inputs was renamed near the top, MachineNumber already exists and this block is
        ' skipped. Otherwise the column is added and filled from RhinoVersion, as for Outputs.
        vw = modAlnoviaUtils.GetDataView("SELECT * FROM Inputs WHERE PKey = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vw.Table.Columns.Contains("MachineNumber") Then
            vw.Dispose()
            vw = Nothing

            sSQL = "ALTER TABLE [Inputs] ADD MachineNumber REAL"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing

            modAlnoviaUtils.ExecuteSQL("UPDATE Inputs SET MachineNumber = " & RhinoVersion, modAlnoviaUtils.DataDB)

        End If

        ' MachineNumber must be added to SystemSettings before the PrintMiterLabel step further
        ' down, whose UPDATE filters on MachineNumber.
        Dim vwSystemSettings As DataView = modAlnoviaUtils.GetDataView("SELECT * FROM SystemSettings WHERE PKey = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vwSystemSettings.Table.Columns.Contains("MachineNumber") Then
            vwSystemSettings.Dispose()
            vwSystemSettings = Nothing
            sSQL = "ALTER TABLE [SystemSettings] ADD MachineNumber REAL"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing

            ' As for the motors, Outputs and Inputs, every SystemSettings row is stamped with the
            ' current RhinoVersion value.
            modAlnoviaUtils.ExecuteSQL("UPDATE SystemSettings SET MachineNumber = " & RhinoVersion, modAlnoviaUtils.DataDB)

        End If


        ' The next four checks re-read SystemSettings every time, whether or not the block before
        ' them changed the table.
        vwSystemSettings = modAlnoviaUtils.GetDataView("SELECT * FROM SystemSettings WHERE PKey = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vwSystemSettings.Table.Columns.Contains("SAWtoEyeOut") Then
            vwSystemSettings.Dispose()
            vwSystemSettings = Nothing
            sSQL = "ALTER TABLE [SystemSettings] ADD SAWtoEyeOut REAL"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing

        End If

        vwSystemSettings = modAlnoviaUtils.GetDataView("SELECT * FROM SystemSettings WHERE PKey = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vwSystemSettings.Table.Columns.Contains("EyeToSawOut") Then
            vwSystemSettings.Dispose()
            vwSystemSettings = Nothing
            sSQL = "ALTER TABLE [SystemSettings] ADD EyeToSawOut REAL"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing

            ' EyeToSawOut gets a fixed starting value in every existing row. SAWtoEyeOut, the
            ' column above, gets no fill and stays NULL.
            modAlnoviaUtils.ExecuteSQL("UPDATE SystemSettings SET EyeToSawOut = 4.806", modAlnoviaUtils.DataDB)


        End If

        vwSystemSettings = modAlnoviaUtils.GetDataView("SELECT * FROM SystemSettings WHERE PKey = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vwSystemSettings.Table.Columns.Contains("NotchOffset") Then
            vwSystemSettings.Dispose()
            vwSystemSettings = Nothing
            ' The NotchOffset test stands for six columns. Each one is then seeded with its own
            ' fixed starting value through a separate UPDATE.
            sSQL = "ALTER TABLE [SystemSettings] ADD NotchOffset REAL, NotchToSawOut REAL, SawSpacing REAL, NotchWidth REAL, SawOutDelay REAL, NotchDelay REAL"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing
            modAlnoviaUtils.ExecuteSQL("UPDATE SystemSettings SET NotchOffset = 1", modAlnoviaUtils.DataDB)
            modAlnoviaUtils.ExecuteSQL("UPDATE SystemSettings SET NotchToSawOut = 2.375", modAlnoviaUtils.DataDB)
            modAlnoviaUtils.ExecuteSQL("UPDATE SystemSettings SET SawSpacing = 9.675", modAlnoviaUtils.DataDB)
            modAlnoviaUtils.ExecuteSQL("UPDATE SystemSettings SET NotchWidth = .675", modAlnoviaUtils.DataDB)
            modAlnoviaUtils.ExecuteSQL("UPDATE SystemSettings SET SawOutDelay = 1", modAlnoviaUtils.DataDB)
            modAlnoviaUtils.ExecuteSQL("UPDATE SystemSettings SET NotchDelay = 1", modAlnoviaUtils.DataDB)
        End If

        vwSystemSettings = modAlnoviaUtils.GetDataView("SELECT * FROM SystemSettings WHERE PKey = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vwSystemSettings.Table.Columns.Contains("SawInDelay") Then
            vwSystemSettings.Dispose()
            vwSystemSettings = Nothing
            sSQL = "ALTER TABLE [SystemSettings] ADD SawInDelay REAL"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing
            ' SawInDelay starts at 1 in every existing row, the same starting value as SawOutDelay
            ' and NotchDelay above.
            modAlnoviaUtils.ExecuteSQL("UPDATE SystemSettings SET SawInDelay = 1", modAlnoviaUtils.DataDB)
        End If

        ' From here on, SystemSettings is re-read only when the block before disposed the view
        ' after an ALTER. When nothing was added, the same column list carries on. Example: if
        ' only UMID is missing, one view serves QCType, AskedEULA and UMID, is dropped in the UMID
        ' block, and LastVersion reads a fresh copy.
        If vwSystemSettings Is Nothing Then vwSystemSettings = modAlnoviaUtils.GetDataView("SELECT * FROM SystemSettings WHERE PKey = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vwSystemSettings.Table.Columns.Contains("QCType") Then
            vwSystemSettings.Dispose()
            vwSystemSettings = Nothing
            ' The QCType test decides for QCEnabled, QCType and QCAmount together. QCEnabled
            ' already gets 0 from its NOT NULL default, and the UPDATE writes 0 again.
            sSQL = "ALTER TABLE [SystemSettings] ADD QCEnabled BIT NOT NULL DEFAULT(0), QCType nvarchar(50), QCAmount REAL"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing
            modAlnoviaUtils.ExecuteSQL("UPDATE SystemSettings SET QCEnabled = 0", modAlnoviaUtils.DataDB)
        End If


        If vwSystemSettings Is Nothing Then vwSystemSettings = modAlnoviaUtils.GetDataView("SELECT * FROM SystemSettings WHERE PKey = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vwSystemSettings.Table.Columns.Contains("AskedEULA") Then
            vwSystemSettings.Dispose()
            vwSystemSettings = Nothing
            ' AskedEULA and SendData are added together. Both are NOT NULL with DEFAULT(0), so
            ' existing rows start at 0.
            sSQL = "ALTER TABLE [SystemSettings] ADD AskedEULA BIT NOT NULL DEFAULT(0), SendData BIT NOT NULL DEFAULT(0)"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing
        End If


        If vwSystemSettings Is Nothing Then vwSystemSettings = modAlnoviaUtils.GetDataView("SELECT * FROM SystemSettings WHERE PKey = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vwSystemSettings.Table.Columns.Contains("UMID") Then
            vwSystemSettings.Dispose()
            vwSystemSettings = Nothing
            sSQL = "ALTER TABLE [SystemSettings] ADD UMID nvarchar(100)"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing

        End If

        If vwSystemSettings Is Nothing Then vwSystemSettings = modAlnoviaUtils.GetDataView("SELECT * FROM SystemSettings WHERE PKey = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vwSystemSettings.Table.Columns.Contains("LastVersion") Then
            vwSystemSettings.Dispose()
            vwSystemSettings = Nothing
            ' LastVersion is added without a fill, so existing rows hold NULL until other code
            ' writes a value.
            sSQL = "ALTER TABLE [SystemSettings] ADD LastVersion nvarchar(25)"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing
        End If

        If vwSystemSettings Is Nothing Then vwSystemSettings = modAlnoviaUtils.GetDataView("SELECT * FROM SystemSettings WHERE PKey = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vwSystemSettings.Table.Columns.Contains("CheckForUpdate") Then
            vwSystemSettings.Dispose()
            vwSystemSettings = Nothing
            sSQL = "ALTER TABLE [SystemSettings] ADD CheckForUpdate BIT NOT NULL DEFAULT(0)"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing
            ' The column default is 0, but this UPDATE sets the rows present at upgrade time to 1.
            ' Rows inserted later without a value still get 0.
            modAlnoviaUtils.ExecuteSQL("UPDATE SystemSettings SET CheckForUpdate = 1", modAlnoviaUtils.DataDB)
        End If

        If vwSystemSettings Is Nothing Then vwSystemSettings = modAlnoviaUtils.GetDataView("SELECT * FROM SystemSettings WHERE PKey = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vwSystemSettings.Table.Columns.Contains("DefaultStockLength") Then

            vwSystemSettings.Dispose()
            vwSystemSettings = Nothing

            sSQL = "ALTER TABLE [SystemSettings] ADD DefaultStockLength real"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing

            ' DefaultStockLength starts with a fixed value in all current rows. The column itself
            ' has no default, so later inserts without a value get NULL.
            modAlnoviaUtils.ExecuteSQL("UPDATE SystemSettings SET DefaultStockLength = 289", modAlnoviaUtils.DataDB)
        End If

        If vwSystemSettings Is Nothing Then vwSystemSettings = modAlnoviaUtils.GetDataView("SELECT * FROM SystemSettings WHERE PKey = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vwSystemSettings.Table.Columns.Contains("DustSawTime") Then
            vwSystemSettings.Dispose()
            vwSystemSettings = Nothing

            sSQL = "ALTER TABLE [SystemSettings] ADD DustSawTime REAL, DustFabTime REAL"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing

            ' Both dust timers start at 0 in existing rows. Each is set by its own UPDATE because
            ' neither column has a default.
            modAlnoviaUtils.ExecuteSQL("UPDATE SystemSettings SET DustSawTime = 0", modAlnoviaUtils.DataDB)
            modAlnoviaUtils.ExecuteSQL("UPDATE SystemSettings SET DustFabTime = 0", modAlnoviaUtils.DataDB)
        End If
        If vwSystemSettings Is Nothing Then vwSystemSettings = modAlnoviaUtils.GetDataView("SELECT * FROM SystemSettings WHERE PKey = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vwSystemSettings.Table.Columns.Contains("BackupVelocity") Then
            vwSystemSettings.Dispose()
            vwSystemSettings = Nothing

            sSQL = "ALTER TABLE [SystemSettings] ADD BackupVelocity REAL"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing

            ' BackupVelocity has no default, so a fixed starting value is written into the rows
            ' already present.
            modAlnoviaUtils.ExecuteSQL("UPDATE SystemSettings SET BackupVelocity = 35", modAlnoviaUtils.DataDB)
        End If
        If vwSystemSettings Is Nothing Then vwSystemSettings = modAlnoviaUtils.GetDataView("SELECT * FROM SystemSettings WHERE PKey = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vwSystemSettings.Table.Columns.Contains("BackCut") Then
            vwSystemSettings.Dispose()
            vwSystemSettings = Nothing

            sSQL = "ALTER TABLE [SystemSettings] ADD BackCut BIT NOT NULL DEFAULT(0)"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing

            ' This UPDATE writes the same 0 that the NOT NULL DEFAULT(0) already put into existing
            ' rows, so the result is unchanged.
            modAlnoviaUtils.ExecuteSQL("UPDATE SystemSettings SET BackCut = 0", modAlnoviaUtils.DataDB)
        End If
        If vwSystemSettings Is Nothing Then vwSystemSettings = modAlnoviaUtils.GetDataView("SELECT * FROM SystemSettings WHERE PKey = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vwSystemSettings.Table.Columns.Contains("PrintFabOnlyLabels") Then
            vwSystemSettings.Dispose()
            vwSystemSettings = Nothing


            sSQL = "ALTER TABLE [SystemSettings] ADD PrintFabOnlyLabels BIT NOT NULL DEFAULT(0)"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing

            modAlnoviaUtils.ExecuteSQL("UPDATE SystemSettings SET PrintFabOnlyLabels = 0", modAlnoviaUtils.DataDB)
        End If
        If vwSystemSettings Is Nothing Then vwSystemSettings = modAlnoviaUtils.GetDataView("SELECT * FROM SystemSettings WHERE PKey = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vwSystemSettings.Table.Columns.Contains("UnlimitedStock") Then
            vwSystemSettings.Dispose()
            vwSystemSettings = Nothing


            ' UnlimitedStock follows the same NOT NULL DEFAULT(0) pattern, with a redundant UPDATE
            ' to 0 after it.
            sSQL = "ALTER TABLE [SystemSettings] ADD UnlimitedStock BIT NOT NULL DEFAULT(0)"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing

            modAlnoviaUtils.ExecuteSQL("UPDATE SystemSettings SET UnlimitedStock = 0", modAlnoviaUtils.DataDB)
        End If

        If vwSystemSettings Is Nothing Then vwSystemSettings = modAlnoviaUtils.GetDataView("SELECT * FROM SystemSettings WHERE PKey = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vwSystemSettings.Table.Columns.Contains("AutoExport") Then
            vwSystemSettings.Dispose()
            vwSystemSettings = Nothing


            ' AutoExport stands for three columns added together. AutoExportTime is a time(7)
            ' column, and LastAutoExport a datetime.
            sSQL = "ALTER TABLE [SystemSettings] ADD AutoExport nvarchar(50), AutoExportTime time(7), LastAutoExport datetime"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing

            ' AutoExport starts as 'None'. The '12:00:00' literal in the next UPDATE converts
            ' implicitly to time(7).
            modAlnoviaUtils.ExecuteSQL("UPDATE SystemSettings SET AutoExport = 'None'", modAlnoviaUtils.DataDB)
            modAlnoviaUtils.ExecuteSQL("UPDATE SystemSettings SET AutoExportTime = '12:00:00'", modAlnoviaUtils.DataDB)
            ' The date is written with the invariant culture in the ISO 8601 form with a T, which
            ' SQL Server reads the same way under any session date format setting.
            modAlnoviaUtils.ExecuteSQL("UPDATE SystemSettings SET LastAutoExport = '" & Now.ToString("yyyy-MM-dd'T'HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "'", modAlnoviaUtils.DataDB)

        End If
        If vwSystemSettings Is Nothing Then vwSystemSettings = modAlnoviaUtils.GetDataView("SELECT * FROM SystemSettings WHERE PKey = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vwSystemSettings.Table.Columns.Contains("FirstPassDeduction") Then
            vwSystemSettings.Dispose()
            vwSystemSettings = Nothing


            sSQL = "ALTER TABLE [SystemSettings] ADD FirstPassDeduction REAL"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing

            ' FirstPassDeduction has no default; existing rows get a fixed starting value.
            modAlnoviaUtils.ExecuteSQL("UPDATE SystemSettings SET FirstPassDeduction = .01", modAlnoviaUtils.DataDB)
        End If
        If vwSystemSettings Is Nothing Then vwSystemSettings = modAlnoviaUtils.GetDataView("SELECT * FROM SystemSettings WHERE PKey = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vwSystemSettings.Table.Columns.Contains("MultiThreading") Then
            vwSystemSettings.Dispose()
            vwSystemSettings = Nothing


            ' MultiThreading is a nullable bit with no default. Rows present at upgrade get 1,
            ' while rows inserted later without a value get NULL.
            sSQL = "ALTER TABLE [SystemSettings] ADD MultiThreading bit"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing

            modAlnoviaUtils.ExecuteSQL("UPDATE SystemSettings SET MultiThreading = 1", modAlnoviaUtils.DataDB)
        End If
        If vwSystemSettings Is Nothing Then vwSystemSettings = modAlnoviaUtils.GetDataView("SELECT * FROM SystemSettings WHERE PKey = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vwSystemSettings.Table.Columns.Contains("RoundRectangles") Then
            vwSystemSettings.Dispose()
            vwSystemSettings = Nothing


            ' RoundRectangles needs no UPDATE, because its NOT NULL DEFAULT(0) already sets
            ' existing rows to 0.
            sSQL = "ALTER TABLE [SystemSettings] ADD RoundRectangles BIT NOT NULL DEFAULT(0)"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing


        End If

        If vwSystemSettings Is Nothing Then vwSystemSettings = modAlnoviaUtils.GetDataView("SELECT * FROM SystemSettings WHERE PKey = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vwSystemSettings.Table.Columns.Contains("TurnOffDrillsWhenCutting") Then
            vwSystemSettings.Dispose()
            vwSystemSettings = Nothing


            sSQL = "ALTER TABLE [SystemSettings] ADD TurnOffDrillsWhenCutting BIT NOT NULL DEFAULT(0)"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing
            ' Only when this column is first added, and only when RhinoVersion equals one of the
            ' four RV members listed, are existing rows switched to 1. Any other value keeps the
            ' default 0.
            If RhinoVersion = RV.v900_2 Or RhinoVersion = RV.v900_3 Or RhinoVersion = RV.v900_2_5 Or RhinoVersion = RV.v600_3 Then
                modAlnoviaUtils.ExecuteSQL("UPDATE SystemSettings SET TurnOffDrillsWhenCutting = 1", modAlnoviaUtils.DataDB)
            End If
        End If
        If vwSystemSettings Is Nothing Then vwSystemSettings = modAlnoviaUtils.GetDataView("SELECT * FROM SystemSettings WHERE PKey = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vwSystemSettings.Table.Columns.Contains("FabRulesDBLocation") Then
            vwSystemSettings.Dispose()
            vwSystemSettings = Nothing


            ' FabRulesDBLocation is nvarchar(MAX) and starts as NULL in every existing row.
            sSQL = "ALTER TABLE [SystemSettings] ADD FabRulesDBLocation nvarchar(MAX)"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing
        End If
        If vwSystemSettings Is Nothing Then vwSystemSettings = modAlnoviaUtils.GetDataView("SELECT * FROM SystemSettings WHERE PKey = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vwSystemSettings.Table.Columns.Contains("OutfeedTableLength") Then
            vwSystemSettings.Dispose()
            vwSystemSettings = Nothing


            sSQL = "ALTER TABLE [SystemSettings] ADD OutfeedTableLength REAL"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing


            ' OutfeedTableLength gets a fixed starting value in existing rows. The column has no
            ' default for later inserts.
            modAlnoviaUtils.ExecuteSQL("UPDATE SystemSettings SET OutfeedTableLength = 24", modAlnoviaUtils.DataDB)


        End If
        If vwSystemSettings Is Nothing Then vwSystemSettings = modAlnoviaUtils.GetDataView("SELECT * FROM SystemSettings WHERE PKey = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vwSystemSettings.Table.Columns.Contains("PrideLixServer") Then
            vwSystemSettings.Dispose()
            vwSystemSettings = Nothing


            ' PrideLixServer is added empty; no value is written here.
            sSQL = "ALTER TABLE [SystemSettings] ADD PrideLixServer nvarchar(100)"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing
        End If
        If vwSystemSettings Is Nothing Then vwSystemSettings = modAlnoviaUtils.GetDataView("SELECT * FROM SystemSettings WHERE PKey = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vwSystemSettings.Table.Columns.Contains("MeasureVelocity") Then
            vwSystemSettings.Dispose()
            vwSystemSettings = Nothing


            sSQL = "ALTER TABLE [SystemSettings] ADD MeasureVelocity REAL"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing


            ' MeasureVelocity starts with a fixed value in every existing row.
            modAlnoviaUtils.ExecuteSQL("UPDATE SystemSettings SET MeasureVelocity = 2", modAlnoviaUtils.DataDB)


        End If
        If vwSystemSettings Is Nothing Then vwSystemSettings = modAlnoviaUtils.GetDataView("SELECT * FROM SystemSettings WHERE PKey = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vwSystemSettings.Table.Columns.Contains("SawToHFabIn") Then
            ' ClampPositions is called before the UPDATEs below, which read the module-level SawTo
            ' values and SawHClampAngle. Each column is therefore filled with whatever that call
            ' leaves in those values.
            ClampPositions()
            vwSystemSettings.Dispose()
            vwSystemSettings = Nothing


            ' The SawToHFabIn test covers all eleven columns added in this statement. Each of the
            ' eleven gets its own UPDATE below.
            sSQL = "ALTER TABLE [SystemSettings] ADD SawToHFabIn REAL, SawToHFabOut REAL, SawToVFabIn REAL, SawToVFabOut REAL, SawToHSawIn REAL, SawToBlackSawIn REAL, SawToVSawIn REAL, SawToVSawOut REAL, SawToBlackSawOut REAL, SawToHSawOut REAL, SawHClampAngle REAL"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing


            ' Each value is appended to the SQL as text, so the number stored is the string form
            ' of the module-level value at this moment.
            modAlnoviaUtils.ExecuteSQL("UPDATE SystemSettings SET SawToHFabIn = " & SawToHFabIn, modAlnoviaUtils.DataDB)
            modAlnoviaUtils.ExecuteSQL("UPDATE SystemSettings SET SawToVFabIn = " & SawToVFabIn, modAlnoviaUtils.DataDB)

            modAlnoviaUtils.ExecuteSQL("UPDATE SystemSettings SET SawToVFabOut = " & SawToVFabOut, modAlnoviaUtils.DataDB)
            modAlnoviaUtils.ExecuteSQL("UPDATE SystemSettings SET SawToHFabOut = " & SawToHFabOut, modAlnoviaUtils.DataDB)

            modAlnoviaUtils.ExecuteSQL("UPDATE SystemSettings SET SawToBlackSawIn = " & SawToBlackSawIn, modAlnoviaUtils.DataDB)
            modAlnoviaUtils.ExecuteSQL("UPDATE SystemSettings SET SawToVSawIn = " & SawToVSawIn, modAlnoviaUtils.DataDB)

            modAlnoviaUtils.ExecuteSQL("UPDATE SystemSettings SET SawToVSawOut = " & SawToVSawOut, modAlnoviaUtils.DataDB)
            modAlnoviaUtils.ExecuteSQL("UPDATE SystemSettings SET SawToBlackSawOut = " & SawToBlackSawOut, modAlnoviaUtils.DataDB)

            modAlnoviaUtils.ExecuteSQL("UPDATE SystemSettings SET SawToHSawIn = " & SawToHSawIn, modAlnoviaUtils.DataDB)
            modAlnoviaUtils.ExecuteSQL("UPDATE SystemSettings SET SawToHSawOut = " & SawToHSawOut, modAlnoviaUtils.DataDB)

            modAlnoviaUtils.ExecuteSQL("UPDATE SystemSettings SET SawHClampAngle = " & SawHClampAngle, modAlnoviaUtils.DataDB)
        End If

        If vwSystemSettings Is Nothing Then vwSystemSettings = modAlnoviaUtils.GetDataView("SELECT * FROM SystemSettings WHERE PKey = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vwSystemSettings.Table.Columns.Contains("PrintInformationLabels") Then
            vwSystemSettings.Dispose()
            vwSystemSettings = Nothing


            ' PrintInformationLabels and TrimFlag are nullable bits. The two UPDATEs set every
            ' existing row to 0 instead of leaving it NULL.
            sSQL = "ALTER TABLE [SystemSettings] ADD PrintInformationLabels BIT, TrimFlag BIT"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing


            modAlnoviaUtils.ExecuteSQL("UPDATE SystemSettings SET PrintInformationLabels = 0", modAlnoviaUtils.DataDB)
            modAlnoviaUtils.ExecuteSQL("UPDATE SystemSettings SET TrimFlag = 0", modAlnoviaUtils.DataDB)

        End If

        If vwSystemSettings Is Nothing Then vwSystemSettings = modAlnoviaUtils.GetDataView("SELECT * FROM SystemSettings WHERE PKey = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vwSystemSettings.Table.Columns.Contains("IsRSNetwork") Then
            vwSystemSettings.Dispose()
            vwSystemSettings = Nothing


            ' IsRSNetwork is a nullable bit with no fill, so existing rows hold NULL.
            sSQL = "ALTER TABLE [SystemSettings] ADD IsRSNetwork BIT"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing

        End If

        If vwSystemSettings Is Nothing Then vwSystemSettings = modAlnoviaUtils.GetDataView("SELECT * FROM SystemSettings WHERE PKey = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vwSystemSettings.Table.Columns.Contains("RemoveEachPart") Then
            vwSystemSettings.Dispose()
            vwSystemSettings = Nothing


            ' NOT NULL DEFAULT(1) already fills current rows with 1, so the UPDATE that follows
            ' leaves the result unchanged.
            sSQL = "ALTER TABLE [SystemSettings] ADD RemoveEachPart BIT NOT NULL DEFAULT(1)"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing
            modAlnoviaUtils.ExecuteSQL("UPDATE SystemSettings SET RemoveEachPart = 1", modAlnoviaUtils.DataDB)
        End If

        If vwSystemSettings Is Nothing Then vwSystemSettings = modAlnoviaUtils.GetDataView("SELECT * FROM SystemSettings WHERE PKey = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vwSystemSettings.Table.Columns.Contains("DoubleLabels") Then
            vwSystemSettings.Dispose()
            vwSystemSettings = Nothing


            ' The default is 1, but the UPDATE below sets the rows present at upgrade time to 0.
            ' Existing settings read 0, while rows inserted later without a value read 1.
            sSQL = "ALTER TABLE [SystemSettings] ADD DoubleLabels BIT NOT NULL DEFAULT(1)"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing
            modAlnoviaUtils.ExecuteSQL("UPDATE SystemSettings SET DoubleLabels = 0", modAlnoviaUtils.DataDB)
        End If

        If vwSystemSettings Is Nothing Then vwSystemSettings = modAlnoviaUtils.GetDataView("SELECT * FROM SystemSettings WHERE PKey = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vwSystemSettings.Table.Columns.Contains("SawToTensionRollerIn") Then
            vwSystemSettings.Dispose()
            vwSystemSettings = Nothing


            ' Both tension-roller offsets are nullable reals, so each is set to 0 by its own
            ' UPDATE.
            sSQL = "ALTER TABLE [SystemSettings] ADD SawToTensionRollerIn real, SawToTensionRollerOut real"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing
            modAlnoviaUtils.ExecuteSQL("UPDATE SystemSettings SET SawToTensionRollerIn = 0", modAlnoviaUtils.DataDB)
            modAlnoviaUtils.ExecuteSQL("UPDATE SystemSettings SET SawToTensionRollerOut = 0", modAlnoviaUtils.DataDB)
        End If

        If vwSystemSettings Is Nothing Then vwSystemSettings = modAlnoviaUtils.GetDataView("SELECT * FROM SystemSettings WHERE PKey = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vwSystemSettings.Table.Columns.Contains("ColorMenu") Then
            vwSystemSettings.Dispose()
            vwSystemSettings = Nothing


            sSQL = "ALTER TABLE [SystemSettings] ADD ColorMenu BIT NOT NULL DEFAULT(0)"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing
            ' This ColorMenu is a bit column of SystemSettings. It is unrelated to the ColorMenu
            ' table created at the top.
            modAlnoviaUtils.ExecuteSQL("UPDATE SystemSettings SET ColorMenu = 0", modAlnoviaUtils.DataDB)
        End If

        If vwSystemSettings Is Nothing Then vwSystemSettings = modAlnoviaUtils.GetDataView("SELECT * FROM SystemSettings WHERE PKey = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vwSystemSettings.Table.Columns.Contains("PrintMiterLabel") Then
            vwSystemSettings.Dispose()
            vwSystemSettings = Nothing


            ' PrintMiterLabel depends on the MachineNumber column added earlier in the
            ' SystemSettings chain, because its second UPDATE filters on it.
            sSQL = "ALTER TABLE [SystemSettings] ADD PrintMiterLabel BIT NOT NULL DEFAULT(0)"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing
            modAlnoviaUtils.ExecuteSQL("UPDATE SystemSettings SET PrintMiterLabel = 0", modAlnoviaUtils.DataDB)
            ' All rows are first set to 0, then rows whose MachineNumber is 6, 7, 8 or 9 are
            ' raised to 1. Example: a row with MachineNumber 7 ends at 1, and one with 5 stays at
            ' 0.
            modAlnoviaUtils.ExecuteSQL("UPDATE SystemSettings SET PrintMiterLabel = 1 WHERE MachineNumber = 6 OR MachineNumber = 7 OR MachineNumber = 8 or MachineNumber = 9", modAlnoviaUtils.DataDB)
        End If

        If vwSystemSettings Is Nothing Then vwSystemSettings = modAlnoviaUtils.GetDataView("SELECT * FROM SystemSettings WHERE PKey = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vwSystemSettings.Table.Columns.Contains("UseCustomMerge") Then
            vwSystemSettings.Dispose()
            vwSystemSettings = Nothing


            ' UseCustomMerge, StartRAatCorner, ShowCompletedOrders and RawDataOnly all use NOT
            ' NULL DEFAULT(0), so existing rows get 0 with no UPDATE.
            sSQL = "ALTER TABLE [SystemSettings] ADD UseCustomMerge BIT NOT NULL DEFAULT(0)"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing
        End If

        If vwSystemSettings Is Nothing Then vwSystemSettings = modAlnoviaUtils.GetDataView("SELECT * FROM SystemSettings WHERE PKey = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vwSystemSettings.Table.Columns.Contains("StartRAatCorner") Then
            vwSystemSettings.Dispose()
            vwSystemSettings = Nothing


            sSQL = "ALTER TABLE [SystemSettings] ADD StartRAatCorner BIT NOT NULL DEFAULT(0)"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing
        End If

        If vwSystemSettings Is Nothing Then vwSystemSettings = modAlnoviaUtils.GetDataView("SELECT * FROM SystemSettings WHERE PKey = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vwSystemSettings.Table.Columns.Contains("ShowCompletedOrders") Then
            vwSystemSettings.Dispose()
            vwSystemSettings = Nothing


            sSQL = "ALTER TABLE [SystemSettings] ADD ShowCompletedOrders BIT NOT NULL DEFAULT(0)"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing
        End If

        If vwSystemSettings Is Nothing Then vwSystemSettings = modAlnoviaUtils.GetDataView("SELECT * FROM SystemSettings WHERE PKey = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vwSystemSettings.Table.Columns.Contains("RawDataOnly") Then
            vwSystemSettings.Dispose()
            vwSystemSettings = Nothing


            sSQL = "ALTER TABLE [SystemSettings] ADD RawDataOnly BIT NOT NULL DEFAULT(0)"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing
        End If

        If vwSystemSettings Is Nothing Then vwSystemSettings = modAlnoviaUtils.GetDataView("SELECT * FROM SystemSettings WHERE PKey = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vwSystemSettings.Table.Columns.Contains("PursuitAccountNumber") Then
            vwSystemSettings.Dispose()
            vwSystemSettings = Nothing


            ' PursuitAccountNumber is a nullable int and gets no value here.
            sSQL = "ALTER TABLE [SystemSettings] ADD PursuitAccountNumber int"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing
        End If

        If vwSystemSettings Is Nothing Then vwSystemSettings = modAlnoviaUtils.GetDataView("SELECT * FROM SystemSettings WHERE PKey = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vwSystemSettings.Table.Columns.Contains("BevelRPM") Then
            vwSystemSettings.Dispose()
            vwSystemSettings = Nothing


            ' The four bevel settings, BevelRPM, BevelZOffset, BevelKerf and BevelDia, are each
            ' added in their own block as nullable reals, with no starting value.
            sSQL = "ALTER TABLE [SystemSettings] ADD BevelRPM real"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing
        End If

        If vwSystemSettings Is Nothing Then vwSystemSettings = modAlnoviaUtils.GetDataView("SELECT * FROM SystemSettings WHERE PKey = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vwSystemSettings.Table.Columns.Contains("BevelZOffset") Then
            vwSystemSettings.Dispose()
            vwSystemSettings = Nothing


            sSQL = "ALTER TABLE [SystemSettings] ADD BevelZOffset real"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing
        End If

        If vwSystemSettings Is Nothing Then vwSystemSettings = modAlnoviaUtils.GetDataView("SELECT * FROM SystemSettings WHERE PKey = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vwSystemSettings.Table.Columns.Contains("BevelKerf") Then
            vwSystemSettings.Dispose()
            vwSystemSettings = Nothing


            sSQL = "ALTER TABLE [SystemSettings] ADD BevelKerf real"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing
        End If

        If vwSystemSettings Is Nothing Then vwSystemSettings = modAlnoviaUtils.GetDataView("SELECT * FROM SystemSettings WHERE PKey = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vwSystemSettings.Table.Columns.Contains("BevelDia") Then
            vwSystemSettings.Dispose()
            vwSystemSettings = Nothing


            sSQL = "ALTER TABLE [SystemSettings] ADD BevelDia real"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing
        End If

        If vwSystemSettings Is Nothing Then vwSystemSettings = modAlnoviaUtils.GetDataView("SELECT * FROM SystemSettings WHERE PKey = -1", modAlnoviaUtils.DataDB, "", True)
        If Not vwSystemSettings.Table.Columns.Contains("MachineID") Then
            vwSystemSettings.Dispose()
            vwSystemSettings = Nothing


            ' MachineID is the last SystemSettings column handled here. It is added as
            ' nvarchar(250) and left NULL.
            sSQL = "ALTER TABLE [SystemSettings] ADD MachineID nvarchar(250)"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing
        End If

        vw = modAlnoviaUtils.GetDataView("SELECT * from JobTimeLog WHERE ID = -1", modAlnoviaUtils.DataDB, "", True)
        ' The JobTimeLog checks run only when a view came back. After an ALTER, the table is
        ' re-read in full, without the ID filter, so the next check sees the added column.
        If vw IsNot Nothing Then
            If Not vw.Table.Columns.Contains("Finish") Then
                vw.Dispose()
                vw = Nothing

                sSQL = "ALTER TABLE [JobTimeLog] ADD Finish nvarchar(50)"
                oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
                oCmd.CommandType = CommandType.Text
                iCnt = oCmd.ExecuteNonQuery()
                oCmd.Dispose()
                oCmd = Nothing

                ' This re-read replaces the view disposed just above, so the SecondsTaken check
                ' that follows works on current columns.
                vw = modAlnoviaUtils.GetDataView("SELECT * from JobTimeLog", modAlnoviaUtils.DataDB, "", True)

            End If

            If Not vw.Table.Columns.Contains("SecondsTaken") Then
                vw.Dispose()
                vw = Nothing

                sSQL = "ALTER TABLE [JobTimeLog] ADD SecondsTaken int"
                oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
                oCmd.CommandType = CommandType.Text
                iCnt = oCmd.ExecuteNonQuery()
                oCmd.Dispose()
                oCmd = Nothing

                vw = modAlnoviaUtils.GetDataView("SELECT * from JobTimeLog", modAlnoviaUtils.DataDB, "", True)

            End If

        End If

        ' This check uses whatever view the branch above left: the first read with ID = -1, or a
        ' full re-read after an ALTER.
        If Not vw.Table.Columns.Contains("Complete") Then
            vw.Dispose()
            vw = Nothing

            ' Complete is NOT NULL with DEFAULT(0), so every existing job time row starts as not
            ' complete.
            sSQL = "ALTER TABLE [JobTimeLog] ADD Complete BIT NOT NULL DEFAULT(0)"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing

        End If

        Dim vwOrders As DataView
        ' vwOrders has just been declared with no value, so this test is true and every Orders row
        ' is loaded. The full rows are needed because the IsComplete fill below loops over each
        ' order.
        If vwOrders Is Nothing Then vwOrders = modAlnoviaUtils.GetDataView("SELECT * FROM Orders", modAlnoviaUtils.DataDB, "", True)
        If Not vwOrders.Table.Columns.Contains("IsComplete") Then
            sSQL = "ALTER TABLE [Orders] ADD IsComplete BIT NOT NULL DEFAULT(0)"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing
            ' Each order is marked from its Cutlist rows: with no row still short of its quantity,
            ' it is complete. Example: an order with rows QTY 4/QTY_CUT 4 and QTY 2/QTY_CUT 1
            ' matches the second row, so it gets IsComplete = 0. An order with no Cutlist rows at
            ' all gets 1. The loop reuses c, which no longer holds the motor key.
            For c = 0 To vwOrders.Count - 1
                ' In SQL a NULL in QTY_CUT or QTY makes the comparison unknown, so such a row is
                ' not counted as unfinished.
                vw = modAlnoviaUtils.GetDataView("SELECT * FROM Cutlist WHERE OrderID = " & vwOrders.Item(c).Item("PKey").ToString & " AND QTY_CUT < QTY", modAlnoviaUtils.DataDB, "", True)
                If vw.Count = 0 Then
                    modAlnoviaUtils.ExecuteSQL("UPDATE Orders SET IsComplete = 1 WHERE PKey = " & vwOrders.Item(c).Item("PKey").ToString, modAlnoviaUtils.DataDB)
                Else
                    modAlnoviaUtils.ExecuteSQL("UPDATE Orders SET IsComplete = 0 WHERE PKey = " & vwOrders.Item(c).Item("PKey").ToString, modAlnoviaUtils.DataDB)
                End If
                vw.Dispose()
                vw = Nothing

            Next c

        End If


        ' vwOrders still holds the view loaded above, so no new read happens. Its column list
        ' predates the IsComplete ALTER, which does not matter for this different column.
        If vwOrders Is Nothing Then vwOrders = modAlnoviaUtils.GetDataView("SELECT * FROM Orders", modAlnoviaUtils.DataDB, "", True)
        If Not vwOrders.Table.Columns.Contains("EstimatedRunTime") Then
            sSQL = "ALTER TABLE [Orders] ADD EstimatedRunTime nvarchar(50)"
            oCmd = New SqlClient.SqlCommand(sSQL, modAlnoviaUtils.DataDB)
            oCmd.CommandType = CommandType.Text
            iCnt = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing
            vwOrders.Dispose()
            vwOrders = Nothing
        End If

        ' Only a Labels row named 'Sample Label' is loaded. CreateSampleLabel runs only when no
        ' such row exists, so the sample is made only on a database that lacks it.
        dcLabels = New DataCls("SELECT * FROM Labels WHERE LabelName = 'Sample Label'", DataDB, True, True, True)
        ' The handler is attached before CreateSampleLabel, so any row update made through dcLabels.DA
        ' during that call raises it.
        AddHandler dcLabels.DA.RowUpdated, AddressOf modAlnoviaUtils.OnRowUpdated_ID
        If dcLabels.DT.Rows.Count = 0 Then
            CreateSampleLabel(dcLabels)
        End If
        ' Exit Sub keeps the normal path from running into the error handler below.
        Exit Sub


ErrorHandler:
        ' Err.Description carries the message of the error that caused the jump. After it is shown
        ' the method returns, and whatever was still outstanding is left for the next run.
        modAlnoviaUtils.SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume
        Resume Next

    End Sub
End Module
