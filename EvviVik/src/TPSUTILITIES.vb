' Utilities that sum time-log rows per part and finish, set the saw-to-clamp distance variables
' for the current machine version, seed a sample label with its fields and one barcode, read the
' two eye inputs, and turn fractional size text into decimals. GetTimeLogTotals and ClampPositions
' report errors through SafelyDisplayError and then exit. On error GetTimeLogTotals returns
' Nothing. CreateSampleLabel does the same, so a failure partway leaves any rows already added in
' place.
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Input
Imports System.Data.SqlClient

Partial Module TPSUTIL

    Public Enum OpMode
        StringBinaryCompare = 1
        StringTextCompare = 2
        CharacterBinaryCompare = -1
        CharacterTextCompare = -2
    End Enum

    ''' <summary>
    ''' Builds a new view with one row per part name and finish pair. Nulls count as 0 when Quantity
    ''' and seconds are summed. Example: rows Bracket/White with 2 and 60 s, then 3 and 90 s, become
    ''' one row with 5 and 150 s, and Time Taken is SecondsToString(150). A pair seen only once
    ''' keeps its TimeTaken text exactly as given.
    ''' </summary>
    Function GetTimeLogTotals(ByVal dv As DataView) As DataView
        On Error GoTo ErrHandler

        Dim drv As DataRowView
        Dim dvT As DataView
        Dim nDex As Integer
        Dim i As Integer

        ' The five column names pair up by position with the five type codes.
        dvT = CreateDataView("Part Name,Finish,Quantity,Seconds Taken,Time Taken", "S,S,D,I,S")
        ' Find searches the sort key, so sorting on Finish is what lets the lookup below match on
        ' finish.
        dvT.Sort = "Finish"
        For i = 0 To dv.Count - 1
            ' Single quotes are doubled so a part name containing an apostrophe does not break the
            ' filter expression. The filter limits Find to rows of this part, so the match is on
            ' both name and finish.
            dvT.RowFilter = "[Part Name] = '" & Replace(dv(i).Item("PartName").ToString(), "'", "''") & "'"
            nDex = dvT.Find(dv(i).Item("Finish"))
            If nDex = -1 Then
                drv = dvT.AddNew
                drv.Item("Part Name") = dv(i).Item("PartName")
                drv.Item("Finish") = dv(i).Item("Finish")
                drv.Item("Quantity") = dv(i).Item("Quantity")
                drv.Item("Seconds Taken") = dv(i).Item("SecondsTaken")
                drv.Item("Time Taken") = dv(i).Item("TimeTaken")
                ' EndEdit commits the new row so the Find for later source rows can see it.
                drv.EndEdit()
            Else
                drv = dvT.Item(nDex)
                drv.Item("Quantity") = NullCheckNum(drv.Item("Quantity"), 0) + NullCheckNum(dv(i).Item("Quantity"), 0)
                drv.Item("Seconds Taken") = NullCheckNum(drv.Item("Seconds Taken"), 0) + NullCheckNum(dv(i).Item("SecondsTaken"), 0)
                ' Time Taken is rebuilt from the summed seconds, because the text values cannot be
                ' added together.
                drv.Item("Time Taken") = SecondsToString(CInt(drv.Item("Seconds Taken")))
                drv.EndEdit()
            End If
        Next

        ' The filter is cleared so the caller sees every group, not only the last part filtered.
        dvT.RowFilter = ""
        Return dvT

ErrHandler:
        SafelyDisplayError(Err.Description, "")
        Exit Function
        Resume
        Resume Next

    End Function

    ''' <summary>
    ''' Every offset is reset to 0, then only the values listed for RhinoVersion are assigned.
    ''' Anything a case does not set stays 0, and a version with no case leaves all of them 0.
    ''' </summary>
    Sub ClampPositions()
        On Error GoTo ErrorCode
        ' The reset stops values from a previously selected version from carrying over.
        SawToTensionRollerIn = 0
        SawToHFabIn = 0
        SawToVFabIn = 0
        SawToVFabOut = 0
        SawToHFabOut = 0
        SawToHSawIn = 0
        SawToVSawIn = 0
        SawToVSawOut = 0
        SawToHSawOut = 0
        SawHClampAngle = 0
        SawToTensionRollerOut = 0
        SawToBlackSawIn = 0
        SawToBlackSawOut = 0

        Select Case RhinoVersion
            Case eRhinoMachineVersion.Pegasus, eRhinoMachineVersion.Metaler, eRhinoMachineVersion.Legacy      'Note - Metaler probably not right
                SawToHFabIn = 33.83
                SawToVFabIn = 29.18
                SawToVFabOut = 16.98
                SawToHFabOut = 14.83
                SawToHSawIn = 5.0
                SawToVSawIn = 2.18
                SawToVSawOut = -2.25
                SawToHSawOut = -5.09
            Case eRhinoMachineVersion.Capricorn
                SawToHFabIn = 37.39
                SawToVFabIn = 32.59
                SawToVFabOut = 19.4
                SawToHFabOut = 17.26
                SawToHSawIn = 5.0
                SawToVSawIn = 2.24
                SawToVSawOut = -2.14
                SawToHSawOut = -3.0
            Case eRhinoMachineVersion.TaurusForward
                SawToHFabIn = 38.71
                SawToVFabIn = 33.81
                SawToVFabOut = 21.6
                SawToHFabOut = 19.5
                SawToHSawIn = 13.0
                SawToBlackSawIn = 7.0
                SawToVSawIn = 2.98
                SawToVSawOut = -2.98
                SawToBlackSawOut = -9.48
                SawToHSawOut = -15.15
                SawHClampAngle = 0.523598776
            Case eRhinoMachineVersion.Taurus
                SawToHFabIn = 40.96
                SawToVFabIn = 36.16
                SawToVFabOut = 22.97
                SawToHFabOut = 20.87
                SawToHSawIn = 13.0
                SawToBlackSawIn = 7.0
                SawToVSawIn = 2.98
                SawToVSawOut = -2.98
                SawToBlackSawOut = -9.48
                SawToHSawOut = -15.15
                SawHClampAngle = 0.523598776
            Case eRhinoMachineVersion.Virgo
                SawToTensionRollerIn = 36.02
                SawToHFabIn = 31.3
                SawToVFabIn = 30.15
                SawToVFabOut = 18.35
                SawToHFabOut = 15.46
                SawToHSawIn = 7.1
                SawToVSawIn = 3.82
                SawToVSawOut = -3.68
                SawToHSawOut = -9.25
                SawHClampAngle = 0.17453292
            ' Only the tension roller and the horizontal saw offsets apply to these versions.
            Case eRhinoMachineVersion.GeminiScorpio, eRhinoMachineVersion.Libra
                SawToTensionRollerIn = 13.9
                SawToHSawIn = 5
                SawToHSawOut = -3
            Case eRhinoMachineVersion.Unknown
                SawToTensionRollerIn = 20.1
                SawToHSawIn = 10.5
                SawToHSawOut = -4.5
                SawToTensionRollerOut = -10.4
            ' The distances are the same as Taurus, but the clamp angle is 0.
            Case eRhinoMachineVersion.TaurusII
                SawToHFabIn = 40.96
                SawToVFabIn = 36.16
                SawToVFabOut = 22.97
                SawToHFabOut = 20.87
                SawToHSawIn = 13.0
                SawToBlackSawIn = 7.0
                SawToVSawIn = 2.98
                SawToVSawOut = -2.98
                SawToBlackSawOut = -9.48
                SawToHSawOut = -15.15
                SawHClampAngle = 0
            Case eRhinoMachineVersion.Sol
                SawToHFabIn = 27.5
                SawToVFabIn = 22.75
                SawToVFabOut = 16.5
                SawToHFabOut = 0
                SawToHSawIn = 6.25
                SawToVSawIn = 0
                SawToVSawOut = 0
                SawToHSawOut = -5.25

        End Select
        Exit Sub

ErrorCode:
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume

    End Sub

    ''' <summary>
    ''' Adds a label named Sample Label, eight field rows and one barcode row. The label ID comes
    ''' from the first row of dcLabels.DT, so it is the new label's ID only when that row is the new
    ''' one, for example when the table was empty.
    ''' </summary>
    Sub CreateSampleLabel(ByVal dcLabels As DataCls)

        On Error GoTo ErrHandler
        Dim drw As DataRow
        Dim dcLabelFields As DataCls
        Dim dcBarcodes As DataCls
        Dim nLabelID As Integer

        drw = dcLabels.DT.NewRow
        drw.Item("LabelName") = "Sample Label"
        dcLabels.AddRow(drw)
        ' Read after AddRow, so any ID assigned while the row is saved is the one picked up.
        nLabelID = dcLabels.DT.Rows.Item(0).Item("ID")

        dcLabelFields = New DataCls("SELECT * FROM LabelFields", DataDB, True, True, True)
        ' Attached before any field row is added, so the handler sees every insert of this table.
        ' The barcode row later reads the ID of the last field row.
        AddHandler dcLabelFields.DA.RowUpdated, AddressOf OnRowUpdated_ID

        drw = dcLabelFields.DT.NewRow
        drw.Item("LabelID") = nLabelID
        drw.Item("FieldName") = "PART_NAME"
        drw.Item("Horizontal") = 25
        drw.Item("Vertical") = 55
        drw.Item("Rotation") = 0
        drw.Item("Font") = 2
        drw.Item("HSize") = 1
        drw.Item("VSize") = 1
        drw.Item("Image") = "N"
        drw.Item("IsBarcode") = False
        drw.Item("FieldGUID") = "163ba805-30f6-4628-8e17-c03c15e68750"
        dcLabelFields.AddRow(drw)

        drw = dcLabelFields.DT.NewRow
        drw.Item("LabelID") = nLabelID
        drw.Item("FieldName") = "PARTFUNCTION"
        drw.Item("Horizontal") = 275
        drw.Item("Vertical") = 105
        drw.Item("Rotation") = 0
        drw.Item("Font") = 1
        drw.Item("HSize") = 2
        drw.Item("VSize") = 2
        drw.Item("Image") = "N"
        drw.Item("IsBarcode") = False
        drw.Item("FieldGUID") = "2672a39c-9580-4c2f-94d4-bac1478d21d1"
        dcLabelFields.AddRow(drw)

        drw = dcLabelFields.DT.NewRow
        drw.Item("LabelID") = nLabelID
        drw.Item("FieldName") = "ORDERNAME"
        drw.Item("Horizontal") = 25
        drw.Item("Vertical") = 0
        drw.Item("Rotation") = 0
        drw.Item("Font") = 4
        drw.Item("HSize") = 1
        drw.Item("VSize") = 1
        drw.Item("Image") = "N"
        drw.Item("IsBarcode") = False
        drw.Item("FieldGUID") = "5ba2a015-6e5c-4419-86a2-ac530ab585db"
        dcLabelFields.AddRow(drw)

        drw = dcLabelFields.DT.NewRow
        drw.Item("LabelID") = nLabelID
        drw.Item("FieldName") = "BIN_INFO"
        drw.Item("Horizontal") = 685
        drw.Item("Vertical") = 78
        drw.Item("Rotation") = 0
        drw.Item("Font") = 2
        drw.Item("HSize") = 1
        drw.Item("VSize") = 1
        drw.Item("Image") = "N"
        drw.Item("IsBarcode") = False
        drw.Item("FieldGUID") = "88f68426-68c2-41f4-bec2-fcbe6d2fbc9a"
        dcLabelFields.AddRow(drw)

        drw = dcLabelFields.DT.NewRow
        drw.Item("LabelID") = nLabelID
        drw.Item("FieldName") = "CUTLENGTH"
        drw.Item("Horizontal") = 25
        drw.Item("Vertical") = 90
        drw.Item("Rotation") = 0
        drw.Item("Font") = 3
        drw.Item("HSize") = 1
        drw.Item("VSize") = 2
        drw.Item("Image") = "N"
        drw.Item("IsBarcode") = False
        drw.Item("FieldGUID") = "89c96869-ceca-4138-bf6f-f809d6a7691a"
        dcLabelFields.AddRow(drw)

        drw = dcLabelFields.DT.NewRow
        drw.Item("LabelID") = nLabelID
        ' The only field that sets Delimiter. Its name joins two names with a pipe.
        drw.Item("FieldName") = "FRAMESET|FRAMENAME"
        drw.Item("Horizontal") = 25
        drw.Item("Vertical") = 30
        drw.Item("Rotation") = 0
        drw.Item("Font") = 2
        drw.Item("HSize") = 1
        drw.Item("VSize") = 1
        drw.Item("Image") = "N"
        drw.Item("Delimiter") = " X "
        drw.Item("IsBarcode") = False
        drw.Item("FieldGUID") = "f27318ee-a2cf-41aa-b0f4-48a2107a4298"
        dcLabelFields.AddRow(drw)

        drw = dcLabelFields.DT.NewRow
        drw.Item("LabelID") = nLabelID
        drw.Item("FieldName") = "FINISH"
        drw.Item("Horizontal") = 275
        drw.Item("Vertical") = 55
        drw.Item("Rotation") = 0
        drw.Item("Font") = 3
        drw.Item("HSize") = 1
        drw.Item("VSize") = 1
        drw.Item("Image") = "N"
        drw.Item("IsBarcode") = False
        drw.Item("FieldGUID") = "fd95dfcf-e466-4303-a5a9-7c1863ba3791"
        dcLabelFields.AddRow(drw)

        drw = dcLabelFields.DT.NewRow
        drw.Item("LabelID") = nLabelID
        drw.Item("FieldName") = "BARCODE"
        drw.Item("Horizontal") = 275
        drw.Item("Vertical") = 105
        drw.Item("Rotation") = 0
        drw.Item("Font") = 3
        drw.Item("HSize") = 1
        drw.Item("VSize") = 1
        drw.Item("Image") = "N"
        drw.Item("IsBarcode") = True
        drw.Item("FieldGUID") = "22b6d1f8-4d35-4d2c-b037-9d1a57a0d939"
        dcLabelFields.AddRow(drw)

        dcBarcodes = New DataCls("SELECT * FROM LabelBarcodes", DataDB, True, True, True)
        'do barcodes
        drw = dcBarcodes.DT.NewRow
        drw.Item("LabelID") = nLabelID
        drw.Item("BarcodeName") = "BARCODE"
        drw.Item("Horizontal") = 275
        drw.Item("Vertical") = 105
        drw.Item("Rotation") = 0
        drw.Item("Barcode") = 3
        drw.Item("Bar") = 2
        drw.Item("WideBar") = 5
        drw.Item("Height") = 48
        ' Taking the last row picks the BARCODE field. Reordering the field blocks would link the
        ' barcode to the wrong field.
        drw.Item("LabelFieldID") = dcLabelFields.DT.Rows.Item(dcLabelFields.DT.Rows.Count - 1).Item("ID")
        drw.Item("FieldGUID") = "22b6d1f8-4d35-4d2c-b037-9d1a57a0d939"
        dcBarcodes.AddRow(drw)

        Exit Sub

ErrHandler:
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume

    End Sub


    ''' <summary>
    ''' Field order and types follow the Win32 SHFILEOPSTRUCT passed to SHFileOperation. Handles are
    ''' declared as 32-bit Integer.
    ''' </summary>
    Structure SHFILEOPSTRUCT
        Dim hWnd As Integer
        Dim wFunc As Integer
        Dim pFrom As String
        Dim pTo As String
        Dim fFlags As Short
        Dim fAnyOperationsAborted As Integer
        Dim hNameMappings As Integer
        Dim lpszProgressTitle As String
    End Structure

    ''' <summary>
    ''' Layout of the Win32 fixed version resource block. Each version is split into MS and LS
    ''' 32-bit halves, and each half holds two 16-bit parts.
    ''' </summary>
    Structure VS_FIXEDFILEINFO
        Dim dwSignature As Integer
        Dim dwStrucVersion As Integer
        Dim dwFileVersionMS As Integer
        Dim dwFileVersionLS As Integer
        Dim dwProductVersionMS As Integer
        Dim dwProductVersionLS As Integer
        Dim dwFileFlagsMask As Integer
        Dim dwFileFlags As Integer
        Dim dwFileOS As Integer
        Dim dwFileType As Integer
        Dim dwFileSubtype As Integer
        Dim dwFileDateMS As Integer
        Dim dwFileDateLS As Integer
    End Structure

    Structure iPART         'part structure
        Dim Name As String
        Dim Finish As String
        ''' <summary>
        ''' Qty, Qty_Cut, Batch, Machine and PATTERN are Short, so values above 32767 overflow.
        ''' </summary>
        Dim Qty As Short
        Dim Length As Single
        Dim Bin_INFO As String
        Dim Order As String
        Dim Machine As Short
        Dim Remarks As String
        Dim PATTERN As Short
        Dim PATTERN_LENGTH As Single
        Dim Qty_Cut As Short
        Dim Batch As Short
    End Structure

    Structure iUnique       'Numbers of different length to make (Short list)
        Dim Length As Single
        Dim Quan As Short
        Dim unique As Short
    End Structure

    ''' <summary>
    ''' Calls Read_Inputs before indexing, so Input_Array is read right after that call rather than
    ''' from an earlier poll.
    ''' </summary>
    Function ReadEyeIN() As Boolean
        Dim EyeIN As Boolean = False
        Read_Inputs()
        EyeIN = Input_Array(EYE_IN)
        Return EyeIN
    End Function

    Function ReadEyeOUT() As Boolean
        Dim EyeOUT As Boolean = False
        Read_Inputs()
        EyeOUT = Input_Array(EYE_OUT)
        Return EyeOUT
    End Function

    ''' <summary>
    ''' Turns size text into a decimal string. Example: "-2 1/2" followed by a double quote loses
    ''' its sign and the quote to leave "2 1/2". X becomes 2 and STR2 "1/2", SIZE becomes "2.5", and
    ''' the result is "-2.5". Text with no slash, such as "12", comes back trimmed but otherwise
    ''' unchanged. CStr formats with the current culture.
    ''' </summary>
    Public Function GET_DECIMAL(ByVal SIZE As String) As String
        Dim X As Single
        Dim SPACEPOS As Integer, SLASHPOS As Integer
        Dim STR2 As String
        Dim NUM As Boolean = False

        ' A statement that fails to convert is skipped, and the function carries on with whatever
        ' SIZE and X hold.
        On Error Resume Next
        ' The sign is removed first so the hyphen search below finds the separator between the
        ' whole number and the fraction, not the minus sign.
        If Left(SIZE, 1) = "-" Then
            SIZE = Mid(SIZE, 2, Len(SIZE) - 1)
            NUM = True
        End If
        If SIZE <> "" Then SIZE = LTrim(RTrim(SIZE))
        If SIZE = "" Then GoTo sExit
        If Right(SIZE, 1) = Chr(34) Then SIZE = Left(SIZE, Len(SIZE) - 1)
        ' A hyphen is preferred as the separator, and a space is tried only when there is no
        ' hyphen.
        SPACEPOS = InStr(SIZE, "-")
        If SPACEPOS = 0 Then SPACEPOS = InStr(SIZE, " ")
        If SPACEPOS <> 0 Then
            X = CSng(Left(SIZE, SPACEPOS - 1))
        End If
        ' When there is no separator, SPACEPOS is 0 and STR2 is the whole text, so "3/4" gives 0 +
        ' 3/4 = "0.75".
        STR2 = Right(SIZE, Len(SIZE) - SPACEPOS)
        SLASHPOS = InStr(STR2, "/")
        ' A backslash is accepted in place of a slash.
        If SLASHPOS = 0 Then SLASHPOS = InStr(STR2, "\")
        If SLASHPOS <> 0 Then
            SIZE = CStr(X + CSng(Left(STR2, SLASHPOS - 1)) / CSng(Right(STR2, Len(STR2) - SLASHPOS)))
        End If
sExit:
        If NUM Then SIZE = "-" & SIZE
        Return SIZE

    End Function

End Module
