' Assigns batch letters to an order's cut-list rows and rewrites one field of a delimited string
' in place. SortIntoBatches reads the order's rows sorted by name, finish and tools. It walks them
' once, remembering the tools seen in the current batch, and saves the letters back through its
' data class in a single update. INSERT works on a caller's string passed by reference, locating
' delimiter instances with VB_FIND_EQ and leaving its last positions in the shared K2 and K3.
' SortIntoBatches and INSERT both show runtime errors through SafelyDisplayError and return
' instead of raising.
Partial Module TPSUTIL

    Sub VERIFY_CUTLIST_DATA(ByVal iOrderID As Long)
LT10000000:
        On Error GoTo USER_ERROR : On Error Resume Next
        Exit Sub

        Dim SQLStatement As String = "SELECT DISTINCT Name, Finish FROM CUTLIST WHERE OrderID = " & iOrderID
        Dim Customdv As DataView = GetDataView(SQLStatement, DataDB, "", True)

        Dim Counter, Length, I, X, Count As Integer
        Dim T, LX, CharCode As Integer
        Dim Temp, Temp1, Y, Z As String

        Dim tempName(), tempFinish() As String
        Dim GoToTop As Boolean

        With Customdv
            Length = Customdv.Count 'TOTAL NAME/FINISH COMBINATIONS
            ReDim tempName(Length), tempFinish(Length)
            For Counter = 0 To Customdv.Count - 1
                tempName(Counter + 1) = NullCheckStr(Customdv(Counter)("Name"))
                tempFinish(Counter + 1) = NullCheckStr(Customdv(Counter)("Finish"))
            Next
        End With

        Customdv.Dispose()
        Customdv = Nothing

        'PASS I - STEP THROUGH NAMES AND FINISHES
        For CurrentRecord As Integer = 1 To Length

            SQLStatement = "SELECT DISTINCT Batch FROM CUTLIST WHERE (OrderID = " & iOrderID & _
            ") AND (Name = '" & Replace(tempName(CurrentRecord), "'", "''") & "') AND (Finish = '" & Replace(tempFinish(CurrentRecord), "'", "''") & "')"
            Dim BatchDV As DataView = GetDataView(SQLStatement, DataDB, "", True)
            Dim ColumnCount As Integer = BatchDV.Count
            Dim BatchArray(ColumnCount) As String

            I = 1
            For LX = 0 To BatchDV.Count - 1
                BatchArray(I) = NullCheckStr(BatchDV(LX)("Batch"))
                Count = 0
                If TEXTRACT(BatchArray(I), 1, "`") <> "" Then Count = Count + 1
                If TEXTRACT(BatchArray(I), 2, "`") <> "" Then Count = Count + 1
                If TEXTRACT(BatchArray(I), 3, "`") <> "" Then Count = Count + 1
                BatchArray(I) = Count & " " & BatchArray(I)
                I = I + 1
                '        'GET A COUNT OF THE NUMBER OF TOOLS STORED IN THE BATCH
            Next

            BatchDV.Dispose()
            BatchDV = Nothing



            '        'SORT THE BATCH DATA IN ORDER OF NUMBER OF TOOLS
            For X = (ColumnCount) - 1 To 1 Step -1
                For I = 1 To X
                    If Val(Left(BatchArray(I), 1)) < Val(Left(BatchArray(I + 1), 1)) Then
                        Temp = BatchArray(I)
                        BatchArray(I) = BatchArray(I + 1)
                        BatchArray(I + 1) = Temp
                    End If
                Next I
            Next X


            For X = 1 To ColumnCount
                '        'REMOVE THE COUNT DATA
                BatchArray(X) = Right(BatchArray(X), Len(BatchArray(X)) - 2)
            Next

            Dim TempBatchArray(ColumnCount + 1), PointerArray(ColumnCount + 1) As String
            CharCode = Asc("A")
            PointerArray(1) = Chr(CharCode)
            T = 1
            X = 1
            Do '        'STEP THROUGH ALL BATCH CODES
                Temp1$ = TEXTRACT(BatchArray(X), 1, "`")
                Y = TEXTRACT(BatchArray(X), 2, "`")
                Z = TEXTRACT(BatchArray(X), 3, "`")
                TempBatchArray(T) = BatchArray(X)
                PointerArray(T) = Chr(CharCode)
                T = T + 1
                BatchArray(X) = ""
                X = 0
                GoToTop = False
                For LX = 1 To ColumnCount
                    If BatchArray(LX) <> "" Then
                        '        'SKIP FOR EMPTY ARRAY CELL
                        Temp$ = TEXTRACT(BatchArray(LX), 1, "`")
                        '        'TEMP$ IS TOOL DATA
                        '        'ARE ANY TOOLS EQUALTO_ CURRENTLY IN MEMORY

                        If Temp$ = "" Or Temp1$ = "" Or Temp$ = Temp1$ Then
                            Temp = TEXTRACT(BatchArray(LX), 2, "`")
                            '        'TEMP$ IS BEVEL DATA
                            '        'ARE ANY BEVELS EQUALTO_ CURRENTLY IN MEMORY

                            If Temp$ = "" Or Y = "" Or Temp$ = Y$ Then
                                Temp = TEXTRACT(BatchArray(LX), 3, "`")
                                '        'TEMP$ IS RETURNED BY TEXTRACT

                                If Temp$ = "" Or Z = "" Or Temp$ = Z$ Then '        'TEMP$ IS HOLE DATA
                                    '        'ARE ANY HOLES EQUALTO_ CURRENTLY IN MEMORY
                                    TempBatchArray(T) = BatchArray(LX)
                                    PointerArray(T) = Chr(CharCode)
                                    '        'T IS ARRAY NEXT COUNTER
                                    T = T + 1
                                    If Temp1 = "" Then Temp1 = TEXTRACT(BatchArray(LX), 1, "`")
                                    If Y = "" Then Y = TEXTRACT(BatchArray(LX), 2, "`")
                                    If Z = "" Then Z = TEXTRACT(BatchArray(LX), 3, "`")
                                    BatchArray(LX) = ""
                                    GoTo DOSKIP
                                Else
                                    '        'X IS ARRAY POINTER POSITION OF NEW BATCH
                                    GoToTop = True
                                    If X = 0 Then X = LX
                                    GoTo DOSKIP
                                End If
                            Else
                                GoToTop = True

                                If X = 0 Then X = LX
                                GoTo DOSKIP
                            End If
                        Else
                            GoToTop = True

                            If X = 0 Then X = LX
                            GoTo DOSKIP
                        End If
                    End If
DOSKIP:
                Next LX

                CharCode = CharCode + 1
            Loop While GoToTop = True

            For I = 1 To ColumnCount
                SQLStatement = "UPDATE CUTLIST SET Batch = '" & PointerArray(I) & "' WHERE (OrderID = " & iOrderID.ToString & ") AND " & _
                "(Name = '" & Replace(tempName(CurrentRecord), "'", "''") & "') AND (Finish = '" & Replace(tempFinish(CurrentRecord), "'", "''") & "') AND (Batch = '" & Replace(TempBatchArray(I), "'", "''") & "')"
                ExecuteSQL(SQLStatement, DataDB)
            Next

        Next

        Customdv.Dispose()
        Customdv = Nothing

        Exit Sub
        '      '___________________________________________________________________________________________
USER_ERROR:
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        '      '___________________________________________________________________________________________

        Resume
    End Sub
    ''' <summary>
    ''' Letters restart at "A" for each name and finish group, and only ever move forward within it.
    ''' For one group with top tools T1, T2, T1 the rows get A, B, C, not A, B, A, because only the
    ''' latest tool per position is remembered.
    ''' </summary>
    Sub SortIntoBatches(ByVal OrderID As Integer, Optional ByVal bUseCustomerBatches As Boolean = False)

        On Error GoTo UserError
        Dim BatchDataCls As DataCls
        Dim BeginChar As Integer
        Dim LastName As String = ""
        Dim LastFinish As String = ""
        Dim LastBatch As String = ""
        Dim i As Integer
        Dim tempTools() As String 'tool data

        '!ABA ASSIGN BATCHLETTER BY ATTEMPING TO ALIGN TOOLING PLUS TO PLUS
        BeginChar = 65
        ReDim tempTools(4)
        ' The sort order is what makes the single pass work: rows of one name and finish are
        ' adjacent, so a change of either marks a new group, and equal tools sit next to each
        ' other, which keeps letter changes to a minimum.
        BatchDataCls = New DataCls("SELECT * FROM Cutlist WHERE OrderID = " & OrderID & "ORDER BY NAME, FINISH, Orientation, TopTool, FrontTool, BottomTool, BackTool", DataDB, True, True, True)
        '        'TRY TO ALIGN LIKE TOOL TYPES
        For i = 0 To BatchDataCls.DT.Rows.Count - 1
            ' Skipped rows keep their stored batch and leave LastName, LastFinish and tempTools
            ' untouched, so the next row is compared with the last row that was processed.
            If bUseCustomerBatches And NullCheckStr(BatchDataCls.DT.Rows(i)("Batch")) <> "" Then Continue For
            If NullCheckStr(BatchDataCls.DT.Rows(i)("Batch")) = "Fab Only" Then Continue For

            ' The first processed row of a group sets the remembered tools from all four
            ' positions, including empty ones, and always gets "A".
            If LastName <> BatchDataCls.DT.Rows(i)("NAME") Or LastFinish <> BatchDataCls.DT.Rows(i)("FINISH") Then
                tempTools(0) = NullCheckStr(BatchDataCls.DT.Rows(i)("TopTool"))
                tempTools(1) = NullCheckStr(BatchDataCls.DT.Rows(i)("FrontTool"))
                tempTools(2) = NullCheckStr(BatchDataCls.DT.Rows(i)("BottomTool"))
                tempTools(3) = NullCheckStr(BatchDataCls.DT.Rows(i)("BackTool"))
                LastName = BatchDataCls.DT.Rows(i)("NAME")
                LastFinish = BatchDataCls.DT.Rows(i)("FINISH")
                BeginChar = 65 'Asc("A")
                BatchDataCls.DT.Rows(i)("Batch") = Chr(BeginChar)
            Else
                LastName = BatchDataCls.DT.Rows(i)("NAME")
                LastFinish = BatchDataCls.DT.Rows(i)("FINISH")
                ' For each position in the order top, front, bottom, back: an empty row tool is
                ' ignored, a tool in a position with nothing remembered is adopted without
                ' changing the letter, and a different tool starts a new letter.
                If NullCheckStr(BatchDataCls.DT.Rows(i)("TopTool")) <> "" Then
                    If tempTools(0) = "" Then
                        tempTools(0) = NullCheckStr(BatchDataCls.DT.Rows(i)("TopTool"))
                    ElseIf NullCheckStr(BatchDataCls.DT.Rows(i)("TopTool")) <> "" AndAlso tempTools(0) <> NullCheckStr(BatchDataCls.DT.Rows(i)("TopTool")) Then
                        tempTools(0) = NullCheckStr(BatchDataCls.DT.Rows(i)("TopTool"))
                        ' Example: remembered top tool T1, row top tool T2 with letter "A" gives
                        ' "B", and T2 becomes the tool to match. The remaining positions are not
                        ' checked for this row.
                        BeginChar = BeginChar + 1
                        BatchDataCls.DT.Rows(i)("Batch") = Chr(BeginChar)
                        Continue For
                    End If
                End If

                If NullCheckStr(BatchDataCls.DT.Rows(i)("FrontTool")) <> "" Then
                    If tempTools(1) = "" Then
                        tempTools(1) = NullCheckStr(BatchDataCls.DT.Rows(i)("FrontTool"))
                    ElseIf NullCheckStr(BatchDataCls.DT.Rows(i)("FrontTool")) <> "" AndAlso tempTools(1) <> NullCheckStr(BatchDataCls.DT.Rows(i)("FrontTool")) Then
                        tempTools(1) = NullCheckStr(BatchDataCls.DT.Rows(i)("FrontTool"))
                        BeginChar = BeginChar + 1
                        BatchDataCls.DT.Rows(i)("Batch") = Chr(BeginChar)
                        Continue For
                    End If
                End If

                If NullCheckStr(BatchDataCls.DT.Rows(i)("BottomTool")) <> "" Then
                    If tempTools(2) = "" Then
                        tempTools(2) = NullCheckStr(BatchDataCls.DT.Rows(i)("BottomTool"))

                    ElseIf NullCheckStr(BatchDataCls.DT.Rows(i)("BottomTool")) <> "" AndAlso tempTools(2) <> NullCheckStr(BatchDataCls.DT.Rows(i)("BottomTool")) Then
                        tempTools(2) = NullCheckStr(BatchDataCls.DT.Rows(i)("BottomTool"))
                        BeginChar = BeginChar + 1
                        BatchDataCls.DT.Rows(i)("Batch") = Chr(BeginChar)
                        Continue For
                    End If
                End If

                If NullCheckStr(BatchDataCls.DT.Rows(i)("BackTool")) <> "" Then
                    If tempTools(3) = "" Then
                        tempTools(3) = NullCheckStr(BatchDataCls.DT.Rows(i)("BackTool"))
                    ElseIf NullCheckStr(BatchDataCls.DT.Rows(i)("BackTool")) <> "" AndAlso tempTools(3) <> NullCheckStr(BatchDataCls.DT.Rows(i)("BackTool")) Then
                        tempTools(3) = NullCheckStr(BatchDataCls.DT.Rows(i)("BackTool"))
                        BeginChar = BeginChar + 1
                        BatchDataCls.DT.Rows(i)("Batch") = Chr(BeginChar)
                        Continue For
                    End If
                End If
                ' Reached only when no position differs from the remembered tools, so the row
                ' joins the current batch letter.
                BatchDataCls.DT.Rows(i)("Batch") = Chr(BeginChar)

            End If
        Next
        ' Letters are written to the rows of DT during the loop. This call saves them, so an error
        ' before it leaves the stored batches unchanged.
        BatchDataCls.UpdateTable()
        BatchDataCls.Dispose()
        BatchDataCls = Nothing
        Exit Sub

UserError:
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume
    End Sub

    ''' <summary>
    ''' Replaces field NN of LST_, whose fields are separated by C_, with CC8_. Field 1 is the text
    ''' before the first delimiter. LST_ is changed in place.
    ''' </summary>
    Sub INSERT(ByRef CC8_ As String, ByRef LST_ As String, ByVal NN As Integer, ByVal C_ As String)
        On Error GoTo SysError
LT5400000:
        'routine to be used in place of "insert" lines to string
        'CC8_ is the string to be inserted
        'LST_ is the string into which CC8_ is being inserted
        'NN is the instance to be checked
5400:
        ' And binds tighter than Or, so this exits when LST_ and CC8_ are both empty, when C_ is
        ' empty, or when NN is 0.
        If Len(LST_) = 0 And Len(CC8_) = 0 Or Len(C_) = 0 Or NN = 0 Then Exit Sub
        Dim G, F, Y As Integer

        'LST + CC8_ CANNOT BE LONGER THAN K3
5430:
        F = Len(C_)
        ' K3 and K2 are not declared in this routine, so they are module state that keeps the last
        ' values set here after the call.
        K3 = Len(CC8_) + F 'THIS LENGTH CANNOT BE EXCEEDED
        ' G is the position VB_FIND_EQ gives for instance NN-1 of C_, the delimiter that opens
        ' field NN. K2 is the position for instance NN, the one that closes it.
        G = VB_FIND_EQ(LST_, -1, -1, C_, 1, NN - 1)

5431:
        K2 = VB_FIND_EQ(LST_, -1, -1, C_, 1, NN)
        ' When instance NN is not found, one delimiter is added at the end, closing the last
        ' field, and the lookup is redone. Each retry grows the list by one field.
        If K2 < 1 Then
            LST_ = LST_ & C_
            GoTo 5430
        End If
5490:
        Y = F
        ' With no opening delimiter, as for NN = 1, the field starts at position 1, so the kept
        ' head is empty. Otherwise the head ends with the last character of the opening delimiter,
        ' G + F - 1.
        If G = 0 Then Y = 1
        ' The old content is cut only when the field holds text. With a one-character delimiter
        ' the test skips the cut exactly when K2 = G + 1, an empty field.
        If Not G + Y > K2 - 2 + F Then
            ' The tail kept is the last Len(LST_) - (K2 + F - 2) characters, starting at the
            ' closing delimiter. Example: LST_ = "a,bb,c", C_ = ",", NN = 2, G = 2, K2 = 5 gives
            ' "a," and ",c", so LST_ becomes "a,,c".
            LST_ = lef_(LST_, G + Y - 1) & rit_(LST_, Len(LST_) - (K2 + F - (G + Y) + G + Y - 1 - 1))
        End If

5520:
        ' CC8_ goes right after the opening delimiter. Continuing the example with CC8_ = "X",
        ' "a," and "X" and ",c" give "a,X,c".
        LST_ = lef_(LST_, G + Y - 1) & CC8_ & rit_(LST_, Len(LST_) - (G + Y - 1))

5538:
        Exit Sub
SysError:
        ' Edits already assigned to LST_ stay with the caller when an error lands here, because
        ' the argument is ByRef.
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume
    End Sub

End Module
