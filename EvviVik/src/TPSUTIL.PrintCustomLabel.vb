' Builds one label as a block of EPL2-style printer commands for a single CutList row and sends it
' to the printer in one call. The row is looked up by its key, and the matching Extrusion row is
' then found by part name. If that Extrusion row names a custom label, the label's layout is read
' from the Labels, LabelDetails, LabelFields and LabelBarcodes tables. Otherwise a fixed default
' layout is used. Any runtime error along the way jumps to a single handler that shows a printer
' error message.
Imports System.Data.OleDb

Partial Module TPSUTIL

    Public Sub PrintCustomLabel(CutListID As Integer)

        Dim NumPcs As Integer = 0
        Dim LabelName As String

        Dim iRecs As DataView
        LabelName = ""

        ' Every failure after this point lands at L0, including a failed query, a missing Labels
        ' or LabelBarcodes row, or a failed send, so the user sees the same printer message
        ' whatever went wrong.
        On Error GoTo L0

        ' If no CutList row has this key, the block below is skipped and nothing is printed.
        iRecs = GetDataView("SELECT * FROM CutList WHERE PKey = " & CutListID.ToString, DataDB)

        If iRecs.Count > 0 Then

            Dim PartName As String = NullCheckStr(iRecs(0)("NAME"))
            Dim ProjectName As String = NullCheckStr(iRecs(0)("ProjectName"))
            Dim Length As String = NullCheckStr(iRecs(0)("LENGTH"))
            Dim DefaultBin As String = NullCheckStr(iRecs(0)("BIN_INFO"))
            Dim Remarks As String = NullCheckStr(iRecs(0)("Remarks"))
            Remarks = Remarks & "^^"
            Dim Finish As String = NullCheckStr(iRecs(0)("FINISH"))
            Dim ProductLine As String
            Dim PartDescr As String
            Dim LabelWidth As Double

            'Check for custom print label
            Dim CustVals As DataView = GetDataView("SELECT * FROM Extrusion WHERE PART_Name = '" & Replace(PartName, "'", "''") & "'", DataDB)
            ' LabelName stays empty when there is no Extrusion row for the part or its CustomLabel
            ' is blank, and the Select below then falls to the default layout. This also means the
            ' custom branch only runs when CustVals has at least one row.
            If CustVals.Count > 0 Then LabelName = NullCheckStr(CustVals(0)("CustomLabel"))

            NumPcs = NullCheckLong(iRecs(0)("QTY"))

            ' Val reads the leading number from the stored text, so "12.5abc" becomes 12.5 before
            ' FRAC formats it.
            Length = Trim(FRAC(Val(Length)))

            ' Header commands come first: N clears the image buffer, Q sets label length and gap,
            ' q800 sets the print width in dots, D sets density, and ZB sets print orientation.
            ' The field commands appended later depend on this setup.
            Dim zpl0 As String = "N" & vbCrLf
            zpl0 = zpl0 & "Q200,28" & vbCrLf
            zpl0 = zpl0 & "q800" & vbCrLf
            zpl0 = zpl0 & "D9" & vbCrLf
            zpl0 = zpl0 & "ZB" & vbCrLf

            Select Case LabelName

                Case ""

                    PartDescr = ProjectName
                    ProductLine = Mfg
                    LabelWidth = 3.75

                    ' In each A command the leading numbers are x and y in dots, then rotation,
                    ' font, and horizontal and vertical multipliers. N or R selects normal or
                    ' reverse print, and the quoted text is passed through EplText.
                    zpl0 = zpl0 & "A25,55,0,4,1,1,N," & Chr(34) & EplText(PartName) & Chr(34) & vbCrLf
                    zpl0 = zpl0 & "A25,80,0,4,1,1,N," & Chr(34) & EplText(NullCheckStr(iRecs(0)("PartDescription"))) & Chr(34) & vbCrLf
                    zpl0 = zpl0 & "A25,105,0,3,1,1,N," & Chr(34) & EplText(NullCheckStr(iRecs(0)("ProductLine"))) & Chr(34) & vbCrLf
                    zpl0 = zpl0 & "A25,130,0,4,1,1,N," & Chr(34) & EplText(NullCheckStr(iRecs(0)("Finish"))) & Chr(34) & vbCrLf

                    zpl0 = zpl0 & "A25,160,0,2,1,1,N," & Chr(34) & Now.ToString & Chr(34) & vbCrLf
                    zpl0 = zpl0 & "A125,130,0,2,1,1,R," & Chr(34) & FRAC(NullCheckNum(iRecs(0)("WindowWidth"))) & " x " & FRAC(NullCheckNum(iRecs(0)("WindowHeight"))) & Chr(34) & vbCrLf

                    ' A blank Balance is replaced in the in-memory row so that the next line
                    ' prints the word "Balance" instead of an empty field.
                    If NullCheckStr(iRecs(0)("Balance")) = "" Then iRecs(0)("Balance") = "Balance"
                    zpl0 = zpl0 & "A250,80,0,4,1,1,N," & Chr(34) & EplText(NullCheckStr(iRecs(0)("Balance"))) & Chr(34) & vbCrLf
                    ' This barcode packs window width, window height and tooling code into one
                    ' value separated by pipes. For example, 36, 48 and T1 encode as 36|48|T1.
                    zpl0 = zpl0 & "B375,130,0,3,2,5,48,N," & Chr(34) & NullCheckNum(iRecs(0)("WindowWidth")) & "|" & NullCheckNum(iRecs(0)("WindowHeight")) & "|" & EplText(NullCheckStr(iRecs(0)("ToolingCode"))) & Chr(34) & vbCrLf

                    zpl0 = zpl0 & "A375,105,0,4,1,1,R," & Chr(34) & EplText(NullCheckStr(iRecs(0)("ProjectName"))) & Chr(34) & vbCrLf

                    zpl0 = zpl0 & "A425,90,0,1,1,1,N," & Chr(34) & EplText(NullCheckStr(iRecs(0)("QASetting2"))) & Chr(34) & vbCrLf

                    zpl0 = zpl0 & "A500,55,0,4,1,1,R," & Chr(34) & EplText(NullCheckStr(iRecs(0)("ReinforcementCode"))) & Chr(34) & vbCrLf

                    zpl0 = zpl0 & "A700,55,0,4,1,1,R," & Chr(34) & EplText(NullCheckStr(iRecs(0)("BIN_INFO"))) & Chr(34) & vbCrLf

                    zpl0 = zpl0 & "A625,10,0,4,1,1,N," & Chr(34) & EplText(NullCheckStr(iRecs(0)("BATCH"))) & Chr(34) & vbCrLf
                    zpl0 = zpl0 & "A380,55,0,4,1,1,R," & Chr(34) & EplText(NullCheckStr(iRecs(0)("LockSetting"))) & Chr(34) & vbCrLf
                    ' Fab6 fab jobs print the length plus FabRun.LabelOffset; every other screen
                    ' prints the stored length unchanged.
                    If CurScreen = ShowScreenTypes.Fab6FabJob Then
                        zpl0 = zpl0 & "A300,10,0,3,2,2,N," & Chr(34) & FRAC(NullCheckNum(iRecs(0)("LENGTH")) + FabRun.LabelOffset) & Chr(34) & vbCrLf

                    Else
                        zpl0 = zpl0 & "A300,10,0,3,2,2,N," & Chr(34) & FRAC(NullCheckNum(iRecs(0)("LENGTH"))) & Chr(34) & vbCrLf

                    End If
                    zpl0 = zpl0 & "A250,55,0,4,1,1,N," & Chr(34) & EplText(NullCheckStr(iRecs(0)("PartRouting"))) & Chr(34) & vbCrLf
                    ' A blank QASetting1 is shown as "Standard", using the same in-memory default
                    ' trick as Balance.
                    If NullCheckStr(iRecs(0)("QASetting1")) = "" Then iRecs(0)("QASetting1") = "Standard"
                    zpl0 = zpl0 & "A105,105,0,4,1,1,N," & Chr(34) & EplText(NullCheckStr(iRecs(0)("QASetting1"))) & Chr(34) & vbCrLf

                    zpl0 = zpl0 & "B25,0,0,3,1,3,48,N," & Chr(34) & EplText(NullCheckStr(iRecs(0)("ProjectName"))) & Chr(34) & vbCrLf

                    ' The P command always asks for one copy, so the QTY value read earlier does
                    ' not control how many labels are printed.
                    NumPcs = 1
                    zpl0 = zpl0 & "P" & CStr(NumPcs) & vbCrLf

                Case Else

                    Dim ds As DataView
                    Dim id As Integer
                    Dim lblfields As DataView
                    Dim lblbc As DataView
                    Dim details As DataView
                    Dim Idx As Integer
                    Dim Rw As Integer

                    ' Reading ds(0) assumes the Labels table holds a row for this name. If it does
                    ' not, the error handler takes over.
                    ds = GetDataView("SELECT * FROM Labels WHERE LabelName = '" & Replace(LabelName, "'", "''") & "'", DataDB)
                    id = ds(0)("ID")

                    details = GetDataView("SELECT * FROM LabelDetails WHERE LabelID = " & id, DataDB)
                    lblfields = GetDataView("SELECT * FROM LabelFields WHERE LabelID = " & id, DataDB)

                    Dim values As String

                    values = ""

                    For Rw = 0 To lblfields.Count - 1

                        ' A FieldName may list several source columns separated by "|". A name
                        ' with no pipe yields a one-element array and takes the first branch.
                        Dim foundvals As String() = lblfields(Rw)("FieldName").ToString.Split("|")

                        If foundvals.Count = 1 Then

                            values = ""
                            ' The CutList row is checked before the Extrusion row, so a column
                            ' present in both is always taken from CutList. FracDec chooses FRAC
                            ' formatting, FracToDec conversion, or the raw text.
                            If iRecs.Table.Columns.Contains(foundvals(0)) Then
                                If NullCheckStr(lblfields(Rw)("FracDec")) = "Frac" Then
                                    values = values & FRAC(NullCheckNum(iRecs(0)(foundvals(0))))

                                ElseIf NullCheckStr(lblfields(Rw)("FracDec")) = "Dec" Then
                                    values = values & FracToDec(NullCheckStr(iRecs(0)(foundvals(0))))

                                Else
                                    values = values & NullCheckStr(iRecs(0)(foundvals(0)))

                                End If

                            ElseIf CustVals.Table.Columns.Contains(foundvals(0)) Then
                                If NullCheckStr(lblfields(Rw)("FracDec")) = "Frac" Then
                                    values = values & FRAC(NullCheckNum(CustVals(0)(foundvals(0))))
                                ElseIf NullCheckStr(lblfields(Rw)("FracDec")) = "Dec" Then
                                    values = values & FracToDec(NullCheckStr(CustVals(0)(foundvals(0))))
                                Else
                                    values = values & NullCheckStr(CustVals(0)(foundvals(0)))
                                End If

                            End If

                            ' Placement is decided by checking the whole FieldName against the
                            ' same two tables. A field found in neither table adds no command to
                            ' the label.
                            If iRecs.Table.Columns.Contains(lblfields(Rw)("FieldName")) Then
                                If NullCheckBool(lblfields(Rw)("IsBarcode")) Then
                                    ' A barcode field's position and symbology come from the
                                    ' LabelBarcodes row whose BarcodeName equals the FieldName.
                                    ' The N in the command turns off human-readable text under the
                                    ' bars.
                                    lblbc = GetDataView("SELECT * FROM LabelBarcodes WHERE LabelID = " & id & " AND BarcodeName = '" & Replace(lblfields(Rw)("FieldName").ToString, "'", "''") & "'", DataDB)
                                    zpl0 = zpl0 & "B" & lblbc(0)("Horizontal") & "," & lblbc(0)("Vertical") & "," & lblbc(0)("Rotation") & "," & lblbc(0)("Barcode") & "," & lblbc(0)("Bar") & "," & lblbc(0)("WideBar") & "," & lblbc(0)("Height") & ",N,""" & EplText(values) & """" & vbCrLf
                                Else
                                    'ZPL Code for a regular field goes here
                                    zpl0 = zpl0 & "A" & lblfields(Rw)("Horizontal") & "," & lblfields(Rw)("Vertical") & "," & lblfields(Rw)("Rotation") & "," & lblfields(Rw)("Font") & "," & lblfields(Rw)("HSize") & "," & lblfields(Rw)("VSize") & "," & lblfields(Rw)("Image") & ",""" & EplText(values) & """" & vbCrLf
                                End If
                            ElseIf CustVals.Table.Columns.Contains(lblfields(Rw)("FieldName")) Then
                                If NullCheckBool(lblfields(Rw)("IsBarcode")) Then
                                    lblbc = GetDataView("SELECT * FROM LabelBarcodes WHERE LabelID = " & id & " AND BarcodeName = '" & Replace(lblfields(Rw)("FieldName").ToString, "'", "''") & "'", DataDB)
                                    zpl0 = zpl0 & "B" & lblbc(0)("Horizontal") & "," & lblbc(0)("Vertical") & "," & lblbc(0)("Rotation") & "," & lblbc(0)("Barcode") & "," & lblbc(0)("Bar") & "," & lblbc(0)("WideBar") & "," & lblbc(0)("Height") & ",N,""" & EplText(values) & """" & vbCrLf
                                Else
                                    'ZPL Code for a regular field goes here
                                    zpl0 = zpl0 & "A" & lblfields(Rw)("Horizontal") & "," & lblfields(Rw)("Vertical") & "," & lblfields(Rw)("Rotation") & "," & lblfields(Rw)("Font") & "," & lblfields(Rw)("HSize") & "," & lblfields(Rw)("VSize") & "," & lblfields(Rw)("Image") & ",""" & EplText(values) & """" & vbCrLf
                                End If
                            End If

                        Else
                            ' For a multi-column field, each part is formatted the same way as a
                            ' single column and the parts are joined in order. For example,
                            ' WindowWidth|WindowHeight with delimiter "x" and no FracDec prints as
                            ' 36x48. A part found in neither table adds nothing, but its delimiter
                            ' is still inserted.
                            values = ""
                            For Idx = 0 To foundvals.Count - 1
                                If iRecs.Table.Columns.Contains(foundvals(Idx)) Then
                                    If NullCheckStr(lblfields(Rw)("FracDec")) = "Frac" Then
                                        values = values & FRAC(NullCheckNum(iRecs(0)(foundvals(Idx))))
                                    ElseIf NullCheckStr(lblfields(Rw)("FracDec")) = "Dec" Then
                                        values = values & FracToDec(NullCheckStr(iRecs(0)(foundvals(Idx))))
                                    Else
                                        values = values & NullCheckStr(iRecs(0)(foundvals(Idx)))
                                    End If
                                Else
                                    If CustVals.Table.Columns.Contains(foundvals(Idx)) Then
                                        If NullCheckStr(lblfields(Rw)("FracDec")) = "Frac" Then
                                            values = values & FRAC(NullCheckNum(CustVals(0)(foundvals(Idx))))
                                        ElseIf NullCheckStr(lblfields(Rw)("FracDec")) = "Dec" Then
                                            values = values & FracToDec(NullCheckStr(CustVals(0)(foundvals(Idx))))
                                        Else
                                            values = values & NullCheckStr(CustVals(0)(foundvals(Idx)))
                                        End If
                                    End If
                                End If
                                ' The delimiter goes only between parts, so no delimiter is left
                                ' trailing after the last one.
                                If Idx < foundvals.Count - 1 Then
                                    ' Insert the delimiter
                                    values = values & lblfields(Rw)("Delimiter")
                                End If

                            Next

                            ' Unlike the single-column case, no table lookup gates this command,
                            ' so a multi-column field is always printed. Its barcode row is found
                            ' by the full pipe-joined FieldName.
                            If NullCheckBool(lblfields(Rw)("IsBarcode")) Then
                                lblbc = GetDataView("SELECT * FROM LabelBarcodes WHERE LabelID = " & id & " AND BarcodeName = '" & Replace(lblfields(Rw)("FieldName").ToString, "'", "''") & "'", DataDB)
                                zpl0 = zpl0 & "B" & lblbc(0)("Horizontal") & "," & lblbc(0)("Vertical") & "," & lblbc(0)("Rotation") & "," & lblbc(0)("Barcode") & "," & lblbc(0)("Bar") & "," & lblbc(0)("WideBar") & "," & lblbc(0)("Height") & ",N,""" & EplText(values) & """" & vbCrLf
                            Else
                                'ZPL Code for a regular field goes here
                                zpl0 = zpl0 & "A" & lblfields(Rw)("Horizontal") & "," & lblfields(Rw)("Vertical") & "," & lblfields(Rw)("Rotation") & "," & lblfields(Rw)("Font") & "," & lblfields(Rw)("HSize") & "," & lblfields(Rw)("VSize") & "," & lblfields(Rw)("Image") & ",""" & EplText(values) & """" & vbCrLf
                            End If
                        End If

                    Next

                    ' The custom layout also ends with a single-copy print command.
                    NumPcs = 1
                    zpl0 = zpl0 & "P" & CStr(NumPcs) & vbCrLf

            End Select

            ' The whole command string is sent in one call, so a failure here discards the entire
            ' label rather than printing part of it.
            SendStringToPrinter("BELLENO1", zpl0)

        End If

        ' Only reached on the normal path; the error path leaves through L0 instead.
        iRecs.Dispose()
        iRecs = Nothing

        Exit Sub

L0:
        ' The handler shows the message and leaves without retrying, so the label is not printed.
        MsgBox("PRINTER ERROR!" & vbCrLf & "Check Printer and Connections.")

        Exit Sub
        Resume

    End Sub

End Module
