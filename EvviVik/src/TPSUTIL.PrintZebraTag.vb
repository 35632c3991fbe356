' Builds EPL label commands for one part and sends each finished label to a printer as one string.
' A lookup in the Extrusion table first hands parts flagged with a custom label to
' PrintCustomLabel. Otherwise the layout depends on Mfg_Number, the bPrintBarcode and SmartFabFlag
' flags, and whether DORTATO.TXT or PIONEER.TXT sits in the application folder. Every layout reads
' caret-delimited fields from RemField through TEXTRACT, splits BinID at an underscore or a
' backslash, and picks font sizes from text lengths. Once the error handler is armed, any runtime
' error ends in a printer-error message box instead of propagating.
Imports System.Data.OleDb
Imports Google.Apis.Sheets.v4.Data
Imports System.Drawing.Printing
Imports System.ServiceProcess
Imports System.Security.Cryptography
Imports C1.C1Excel
Partial Module TPSUTIL
#Region "Printing"
    ''' <summary>
    ''' Qty becomes the count in the EPL P command, except in the first layout, which overwrites it
    ''' with 1. Index is reset to 1 by the multi-label paths before it is used. CutlistID -1 skips
    ''' the custom-label lookup.
    ''' </summary>
    Public Sub PrintZebraTag(PartName As String, OrderName As String, sPartLen As String, BinID As String, _
                            RemField As String, Finish As String, sPattern As String, Qty As Integer, _
                             Optional Index As Integer = 0, Optional CutlistID As Integer = -1)

        ' sLine1 accumulates the whole command string for one label, while sLine2 is reused as
        ' scratch text for each field before it is appended.
        Dim sLine1 As String
        Dim sLine2 As String
        Dim TextBarCode As String
        Dim PartialBarcode As String
        Dim bPrintEndBarcode As Boolean = False
        Dim nIndex As Integer
        Dim CustomView As DataView

        'If a valid CutlistID is passed then check if using custom label
        'by checking flag in Extrusions table.
        'Sub PrintCustomLabel will be called so return.
        If CutlistID <> -1 Then
            ' Single quotes in PartName are doubled so that names like 6'' stay inside the SQL
            ' literal. The lookup runs before On Error is set, so a database failure here is not
            ' caught by the NOREADY handler.
            CustomView = GetDataView("SELECT * FROM Extrusion WHERE PART_NAME = '" & Replace(PartName, "'", "''") & "'", DataDB, "", True)

            If CustomView.Count > 0 Then
                ' Only the first matching row is checked, and an empty value or the literal NONE
                ' means the standard label path below is used.
                If NullCheckStr(CustomView(0)("CustomLabel")) <> "" And NullCheckStr(CustomView(0)("CustomLabel")) <> "NONE" Then
                    PrintCustomLabel(CutlistID)
                    Exit Sub
                End If
            End If

        End If

        ' From here on, any runtime error jumps to the NOREADY label at the end, shows one message
        ' and returns. The Boolean declared next shares the label's name but is a separate local
        ' variable.
        On Error GoTo NOREADY
        Dim NOREADY As Boolean = False
        If NOREADY <> True Then

            ' A Select with only Case Else, so every Mfg_Number value gets this layout.
            Select Case modTPSGlobals.Mfg_Number
                Case Else
                    ' Two extra carets are appended so that the caret-delimited field lists read
                    ' by TEXTRACT and Split below end with more separators.
                    RemField = RemField & "^^"

                    ' Val reads only the leading numeric part, for example "36.5 in" gives 36.5,
                    ' and gives 0 for none. The FRAC result is then tested with IsNumeric further
                    ' down to choose between number formatting and printing the text as is.
                    sPartLen = Trim(FRAC(CSng(Val(sPartLen))))

                    ' EPL header: N clears the image buffer, Q200,28 sets a 200-dot form with a
                    ' 28-dot gap, q800 sets an 800-dot width, D9 sets density, and ZB sets print
                    ' orientation.
                    sLine1 = "N" & vbCrLf
                    sLine1 = sLine1 & "Q200,28" & vbCrLf
                    sLine1 = sLine1 & "q800" & vbCrLf
                    sLine1 = sLine1 & "D9" & vbCrLf
                    sLine1 = sLine1 & "ZB" & vbCrLf
                    ' Label1 is the first caret field of RemField. With an empty RemField the
                    ' split of "^^" yields "", which triggers the OrderName fallback below.
                    Dim Label1 As String = RemField.Split(New Char() {"^"c})(0)
                    Dim Manufacturer As String = modTPSGlobals.Mfg
                    Dim LabelWidthInches As Double = 3.75

                    ' InStr is 1-based and returns 0 when there is no underscore. With BinID
                    ' "B12_34567", nIndex is 4, TextBarCode is "B12" and PartialBarcode is
                    ' Right(…, 9 - 4), that is "34567".
                    nIndex = InStr(BinID, "_")
                    If nIndex Then
                        TextBarCode = Left(BinID, nIndex - 1)
                        PartialBarcode = Right(BinID, Len(BinID) - nIndex)
                        If bPrintBarcode Then
                            If NullCheckStr(PartialBarcode) <> "" Then bPrintEndBarcode = True
                        End If
                    End If

                    If Label1 = "" Then
                        Label1 = OrderName
                    End If

                    ' nFarLeft starts at 0 and is used afterwards as the x position of the
                    ' manufacturer text, so GetLabelSplitParameters is expected to set it along
                    ' with any change to Label1 or Manufacturer.
                    Dim nFarLeft As Integer

                    GetLabelSplitParameters(Label1, 4, Manufacturer, 2, nFarLeft, LabelWidthInches, ", ")

                    ' EPL A fields are x, y, rotation, font, horizontal and vertical multipliers,
                    ' N for normal or R for reverse, then quoted data; each text passes through
                    ' EplText before quoting.
                    sLine1 = sLine1 & "A25,0,0,4,1,1,N,""" & EplText(Label1) & """" & vbCrLf
                    sLine1 = sLine1 & "A" & nFarLeft.ToString & ",0,0,2,1,1,N,""" & EplText(Manufacturer) & """" & vbCrLf

                    ' The third dash field of BinID selects a direction arrow. For "A-1-TOP" the
                    ' source becomes "A-1-TOP-", field 3 is "TOP" and "<<--" prints. TOP is tested
                    ' first, so a field containing both words gets the left arrow.
                    If InStr(1, TEXTRACT(BinID & "-", 3, "-"), "TOP") Then
                        sLine1 = sLine1 + "A685,78,0,2,2,2,N,""<<--""" & vbCrLf
                    Else
                        If InStr(1, TEXTRACT(BinID & "-", 3, "-"), "BOT") Then
                            sLine1 = sLine1 + "A685,78,0,2,2,2,N,""-->>""" & vbCrLf
                        End If
                    End If
                    ' bPrintBarcode chooses between two layouts: a barcode layout with Set and Frm
                    ' on one line, and a text-only layout with them stacked on the right.
                    If bPrintBarcode Then

                        ' The fixed parts add up to 35 characters ("Set: " 5, "  Frm: " 7, " - "
                        ' 3). With 20-character set and frame fields the line is already 55 long
                        ' and always gets font 2.
                        sLine2 = "Set: " & Left(TEXTRACT(RemField, 2, "^"), 20) & _
                                    "  Frm: " & Left(TEXTRACT(RemField, 3, "^"), 20) & " - " & _
                                    TEXTRACT(RemField, 7, "^")
                        ' Under 49 characters the line uses font 4 at y 26, 49 to 54 uses font 3
                        ' at y 30, and anything longer uses font 2 at y 30.
                        If sLine2.Length < 49 Then
                            sLine1 = sLine1 & "A25,26,0,4,1,1,N,""" & EplText(sLine2) & """" & vbCrLf
                        Else
                            If sLine2.Length > 48 And sLine2.Length < 55 Then
                                sLine1 = sLine1 & "A25,30,0,3,1,1,N,""" & EplText(sLine2) & """" & vbCrLf
                            Else
                                sLine1 = sLine1 & "A25,30,0,2,1,1,N,""" & EplText(sLine2) & """" & vbCrLf
                            End If
                        End If
                        ' Select Case True runs the first true case: 11 to 19 characters use font
                        ' 2 at double height, 20 or more use font 1 at double height, and 10 or
                        ' fewer use font 2 doubled both ways.
                        Select Case True
                            Case PartName.Length > 10 And PartName.Length < 20
                                sLine1 = sLine1 & "A25,55,0,2,1,2,N,""" & EplText(PartName) & """" & vbCrLf
                            Case PartName.Length > 19
                                sLine1 = sLine1 & "A25,55,0,1,1,2,N,""" & EplText(PartName) & """" & vbCrLf
                            Case Else
                                sLine1 = sLine1 & "A25,55,0,2,2,2,N,""" & EplText(PartName) & """" & vbCrLf
                        End Select
                        ' " : " is collapsed to ":" to save width, so "Clear : Anodized" prints as
                        ' "Clear:Anodized".
                        sLine1 = sLine1 & "A275,55,0,3,1,1,N,""" & EplText(Finish.Replace(" : ", ":")) & """" & vbCrLf
                        ' Caret field 6 is cut to 18 characters and printed in font 1 doubled.
                        sLine2 = Left(TEXTRACT(RemField, 6, "^"), 18)
                        sLine1 = sLine1 & "A275,78,0,1,2,2,N,""" & EplText(sLine2) & """" & vbCrLf
                        ' Numeric lengths are formatted with "#.###", so 36.5 prints "36.5",
                        ' 12.34567 prints "12.346", 0.25 prints ".25" and 0 prints an empty
                        ' string.
                        If IsNumeric(sPartLen) = True Then
                            'Changed from 0.00 to printout # of inches added on 1/29/2018
                            sLine1 = sLine1 & "A25,90,0,3,2,2,N,""" & Val(sPartLen).ToString("#.###") & """" & vbCrLf
                        Else
                            ' Non-numeric length text is printed raw. Text longer than 8
                            ' characters gets single width to fit, and an empty value prints no
                            ' length field.
                            If NullCheckStr(sPartLen) <> "" Then
                                If sPartLen.Length > 8 Then
                                    sLine1 = sLine1 & "A25,90,0,3,1,2,N,""" & sPartLen & """" & vbCrLf
                                Else
                                    sLine1 = sLine1 & "A25,90,0,3,2,2,N,""" & sPartLen & """" & vbCrLf
                                End If
                            End If
                        End If

                    Else
                        ' "Set: " plus at most 20 characters is at most 25 long. A 19-character
                        ' set field gives 24 and font 4 at y 26, while a 20-character field gives
                        ' 25 and font 3 at y 30.
                        sLine2 = "Set: " & Left(TEXTRACT(RemField, 2, "^"), 20)
                        If sLine2.Length < 25 Then
                            sLine1 = sLine1 & "A275,26,0,4,1,1,N,""" & EplText(sLine2) & """" & vbCrLf
                        Else
                            If sLine2.Length > 24 And sLine2.Length < 28 Then
                                sLine1 = sLine1 & "A275,30,0,3,1,1,N,""" & EplText(sLine2) & """" & vbCrLf
                            Else
                                sLine1 = sLine1 & "A275,30,0,2,1,1,N,""" & EplText(sLine2) & """" & vbCrLf
                            End If
                        End If
                        ' Finish shares the Frm line's font so the two stacked lines match. For
                        ' frame "F1" and field 7 "S9" the line is "Frm: F1 - S9", 12 characters,
                        ' which gives font 4 at y 55.
                        sLine2 = "Frm: " & Left(TEXTRACT(RemField, 3, "^"), 20) & " - " & _
                                    TEXTRACT(RemField, 7, "^")
                        If sLine2.Length < 25 Then
                            sLine1 = sLine1 & "A275,55,0,4,1,1,N,""" & EplText(sLine2) & """" & vbCrLf
                            sLine1 = sLine1 & "A275,86,0,4,1,1,N,""" & EplText(Finish.Replace(" : ", ":")) & """" & vbCrLf
                        Else
                            If sLine2.Length > 24 And sLine2.Length < 28 Then
                                sLine1 = sLine1 & "A275,59,0,3,1,1,N,""" & EplText(sLine2) & """" & vbCrLf
                                sLine1 = sLine1 & "A275,86,0,3,1,1,N,""" & EplText(Finish.Replace(" : ", ":")) & """" & vbCrLf
                            Else
                                sLine1 = sLine1 & "A275,59,0,2,1,1,N,""" & EplText(sLine2) & """" & vbCrLf
                                sLine1 = sLine1 & "A275,86,0,2,1,1,N,""" & EplText(Finish.Replace(" : ", ":")) & """" & vbCrLf
                            End If
                        End If

                        ' Same length rule for PartName as in the barcode layout, but at y 35
                        ' because Set and Frm moved to the right-hand column.
                        Select Case True
                            Case PartName.Length > 10 And PartName.Length < 20
                                sLine1 = sLine1 & "A25,35,0,2,1,2,N,""" & EplText(PartName) & """" & vbCrLf
                            Case PartName.Length > 19
                                sLine1 = sLine1 & "A25,35,0,1,1,2,N,""" & EplText(PartName) & """" & vbCrLf
                            Case Else
                                sLine1 = sLine1 & "A25,35,0,2,2,2,N,""" & EplText(PartName) & """" & vbCrLf
                        End Select
                        ' Field 6 moves down to y 118 in this layout because Finish now occupies y
                        ' 86.
                        sLine2 = Left(TEXTRACT(RemField, 6, "^"), 18)
                        sLine1 = sLine1 & "A275,118,0,1,2,2,N,""" & EplText(sLine2) & """" & vbCrLf
                        ' Same length formatting as the barcode layout, placed at y 80.
                        If IsNumeric(sPartLen) = True Then
                            'Changed from 0.00 to printout # of inches added on 1/29/2018
                            sLine1 = sLine1 & "A25,80,0,3,2,2,N,""" & Val(sPartLen).ToString("#.###") & """" & vbCrLf
                        Else
                            If NullCheckStr(sPartLen) <> "" Then

                                If sPartLen.Length > 8 Then
                                    sLine1 = sLine1 & "A25,80,0,3,1,2,N,""" & sPartLen & """" & vbCrLf
                                Else
                                    sLine1 = sLine1 & "A25,80,0,3,2,2,N,""" & sPartLen & """" & vbCrLf
                                End If
                            End If
                        End If
                    End If

                    ' The BinID split is recomputed here for printing. The text before the
                    ' underscore prints reversed at the left, and the part after it becomes the
                    ' barcode when bPrintBarcode is set.
                    nIndex = InStr(BinID, "_")
                    If nIndex Then
                        TextBarCode = Left(BinID, nIndex - 1)
                        PartialBarcode = Right(BinID, Len(BinID) - nIndex)
                        sLine1 = sLine1 & "A25,131,0,3,2,2,R,""" & EplText(TextBarCode) & """" & vbCrLf
                        If bPrintBarcode Then
                            If NullCheckStr(PartialBarcode) <> "" Then
                                ' Barcode bar widths shrink as the data grows so it fits: under 6
                                ' characters use narrow 4 and wide 9, 6 to 10 use 3 and 7, and 11
                                ' or more use 2 and 5. The height is 48 dots with N for the
                                ' readable line, so the text is printed separately at y 155.
                                If PartialBarcode.Length < 6 Then
                                    sLine1 = sLine1 & "B275,105,0,3,4,9,48,N,""" & EplText(PartialBarcode) & """" & vbCrLf
                                Else
                                    If PartialBarcode.Length > 5 And PartialBarcode.Length < 11 Then
                                        sLine1 = sLine1 & "B275,105,0,3,3,7,48,N,""" & EplText(PartialBarcode) & """" & vbCrLf
                                    Else
                                        sLine1 = sLine1 & "B275,105,0,3,2,5,48,N,""" & EplText(PartialBarcode) & """" & vbCrLf
                                    End If
                                End If
                                sLine1 = sLine1 & "A275,155,0,3,1,1,N,""" & EplText(PartialBarcode) & """" & vbCrLf
                            End If
                        End If
                    Else
                        ' Without an underscore the whole BinID prints reversed, slightly lower at
                        ' y 135, and no barcode is drawn.
                        sLine1 = sLine1 & "A25,135,0,3,2,2,R,""" & EplText(BinID) & """" & vbCrLf
                    End If

                    ' Qty is overwritten here, so this layout always issues P1 regardless of the
                    ' caller's value.
                    Qty = 1
                    ' The timestamp prints with a 12-hour clock and AM/PM, two spaces after the
                    ' date.
                    sLine2 = Now().ToString("M/d/yyyy  h:mm tt")
                    sLine1 = sLine1 & "A525,155,0,2,1,1,N,""" & sLine2 & """" & vbCrLf
                    sLine1 = sLine1 & "P" & Qty & vbCrLf

                    ' The finished command string goes to SendStringToPrinter with the name TPS1.
                    ' Exit Sub keeps control from falling into the error handler below.
                    SendStringToPrinter("TPS1", sLine1)
                    Exit Sub
            End Select
        Else
            Select Case modTPSGlobals.Mfg_Number
                ' LT_RED layout: the OrderName is printed both as text and as a barcode, the bin
                ' number is printed reversed, and the length is printed as passed, without FRAC.
                Case Is = LT_RED
                    sLine1 = Nothing
                    sLine1 = vbCrLf
                    sLine1 = sLine1 & "N" & vbCrLf
                    ' This header differs from the default one: 12-dot gap, density 6 and ZT
                    ' orientation, and a leading blank line precedes N.
                    sLine1 = sLine1 & "Q200,12+0" & vbCrLf
                    sLine1 = sLine1 & "q800" & vbCrLf
                    sLine1 = sLine1 & "D6" & vbCrLf
                    sLine1 = sLine1 & "ZT" & vbCrLf
                    sLine2 = Trim(TEXTRACT(OrderName, 1, "-"))
                    sLine1 = sLine1 & "A500,150,0,2,2,2,N,""" & EplText(OrderName) & """" & vbCrLf
                    sLine1 = sLine1 & "B450,60,0,3,2,5,70,Y,""" & EplText(OrderName) & """" & vbCrLf
                    sLine2 = "BIN " & BinID
                    sLine1 = sLine1 & "A575,10,0,2,2,2,R,""" & EplText(sLine2) & """" & vbCrLf
                    sLine2 = Finish
                    sLine1 = sLine1 & "A25,60,0,3,2,2,N,""" & EplText(sLine2) & """" & vbCrLf
                    sLine1 = sLine1 & "A25,5,0,4,2,2,N,""" & EplText(PartName) & """" & vbCrLf
                    sLine1 = sLine1 & "A325,5,0,3,2,2,N,""" & EplText(sPartLen) & """" & vbCrLf
                    sLine1 = sLine1 & "A25,110,0,2,2,2,N,""" & EplText(TEXTRACT(RemField, 1, ",")) & """" & vbCrLf
                    sLine2 = Mfg(0) & "  " & _
                            Format(Today, "MM/dd/yy") & "  " & _
                            Format(Now, "HH:mm")
                    sLine1 = sLine1 & "A25,160,0,2,1,1,N,""" & EplText(sLine2) & """" & vbCrLf
                    sLine1 = sLine1 & "P" & Qty & vbCrLf
                    ' WriteToPrntr receives the command string, a job name built from Qty and the
                    ' port LPT1.
                    WriteToPrntr(sLine1, "LABEL-" & Qty, "LPT1")
                    Wait(0.01)
                ' Layout for Mfg_Number 20, which labels each item with a caption such as Job,
                ' Elevation, Profile No, Length, Finish, Desc and Stick ID.
                Case Is = 20
                    'mfg_number = 20 format
                    RemField = RemField & "^^"

                    sLine1 = "N" & vbCrLf
                    sLine1 = sLine1 & "Q207,23+0" & vbCrLf
                    sLine1 = sLine1 & "q800" & vbCrLf
                    sLine1 = sLine1 & "D9" & vbCrLf
                    sLine1 = sLine1 & "ZB" & vbCrLf
                    sLine2 = "Job: " & Left(OrderName, 22)
                    sLine1 = sLine1 & "A20,10,0,3,1,1,N,""" & EplText(sLine2) & """" & vbCrLf
                    sLine2 = "Elevation: " & Left(TEXTRACT(RemField, 3, "^"), 30)
                    sLine1 = sLine1 & "A420,10,0,3,1,1,N,""" & EplText(sLine2) & """" & vbCrLf
                    sLine2 = "Profile No: " & PartName
                    sLine1 = sLine1 & "A20,40,0,3,1,1,N,""" & EplText(sLine2) & """" & vbCrLf
                    ' The length is re-read with Val and shown with three decimals, so "36.5"
                    ' prints "Length: 36.500".
                    sLine2 = "Length: " & Format(Val(sPartLen), "0.000")
                    sLine1 = sLine1 & "A420,40,0,3,1,1,N,""" & sLine2 & """" & vbCrLf
                    sLine2 = "Finish: " & Finish
                    sLine1 = sLine1 & "A420,70,0,3,1,1,N,""" & EplText(sLine2) & """" & vbCrLf
                    sLine2 = "Desc: " & Left(TEXTRACT(RemField, 6, "^"), 20)
                    sLine1 = sLine1 & "A420,100,0,3,1,1,N,""" & EplText(sLine2) & """" & vbCrLf
                    sLine2 = "Stick ID: " & Left(TEXTRACT(RemField, 7, "^"), 20)
                    sLine1 = sLine1 & "A420,130,0,3,1,1,N,""" & EplText(sLine2) & """" & vbCrLf

                    ' Only the part of BinID after the first underscore is barcoded here; a BinID
                    ' without an underscore prints no barcode and no bin text.
                    nIndex = InStr(BinID, "_")
                    If nIndex Then
                        PartialBarcode = Right(BinID, Len(BinID) - nIndex)
                        sLine1 = sLine1 & "B20,70,0,3,3,7,55,B,""" & EplText(PartialBarcode) & """" & vbCrLf
                    End If

                    sLine2 = Mfg(0) & "  " & Format(Today, "MM/dd/yy") & "  " & Format(Now, "HH:mm") & "    Pattern:" & sPattern
                    sLine1 = sLine1 & "A25,160,0,2,1,1,N,""" & EplText(sLine2) & """" & vbCrLf
                    sLine1 = sLine1 & "P" & Qty & vbCrLf
                    WriteToPrntr(sLine1, "LABEL-" & Qty, "LPT1")
                    Exit Sub

                ' The Dir calls return "" when a file is absent, so the standard layouts below run
                ' only when neither DORTATO.TXT nor PIONEER.TXT exists in the application folder.
                Case Else                                   'all other mfg labels
                    'BEGIN CUSTOM FORMAT CONDITION++++++++++++++++++++++++++++++++
                    If Dir(GetAppPath & "\DORTATO.TXT") = "" And Dir(GetAppPath & "\PIONEER.TXT") = "" Then

                        ' A backslash in BinID means several labels are packed into one call, with
                        ' OrderName, RemField and BinID each holding one backslash-separated entry
                        ' per label.
                        If InStr(1, BinID, "\") = 0 Then    '++++++++++REGULAR, not multi-label++++++++++++++++++++++
                            ' SmartFabFlag switches to the alternate layout in the Else branch,
                            ' which uses the ZB orientation and the taller 207-dot form.
                            If Not SmartFabFlag Then
                                RemField = RemField & "^^"
                                sPartLen = Trim(FRAC(CSng(Val(sPartLen))))
                                sLine1 = Nothing
                                sLine1 = vbCrLf
                                sLine1 = sLine1 & "N" & vbCrLf
                                sLine1 = sLine1 & "Q200,28" & vbCrLf
                                sLine1 = sLine1 & "q800" & vbCrLf
                                sLine1 = sLine1 & "D6" & vbCrLf
                                sLine1 = sLine1 & "ZT" & vbCrLf
                                ' When OrderName contains "#", only caret field 2 is printed.
                                ' Otherwise it is prefixed with "FR: " and up to 20 characters of
                                ' OrderName, for example "FR: 1001:F3".
                                If InStr(1, OrderName, "#") Then
                                    sLine2 = Mid(TEXTRACT(RemField, 2, "^"), 1, 20)
                                Else
                                    sLine2 = "FR: " & Mid(OrderName, 1, 20) & ":" & Mid(TEXTRACT(RemField, 2, "^"), 1, 20)
                                End If
                                sLine1 = sLine1 & "A25,0,0,3,2,2,N,""" & EplText(sLine2) & """" & vbCrLf
                                sLine2 = "PC:" & PartName & "     " & Finish
                                sLine1 = sLine1 & "A25,40,0,3,1,1,N,""" & EplText(sLine2) & """" & vbCrLf
                                sLine1 = sLine1 & "A25,70,0,3,1,2,N,""USE: " & EplText(Mid(TEXTRACT(RemField, 1, "^"), 1, 40)) & """" & vbCrLf
                                sLine1 = sLine1 & "A25,110,0,4,2,2,N,""" & sPartLen & " in""" & vbCrLf
                                ' Spaces are removed before the 10-character cut, so "BIN 12 345"
                                ' becomes "BIN12345" for both the barcode and the BIN text.
                                Dim BinNum As String = Left(Replace(BinID, " ", ""), 10)

                                If True Then      'TRUE FORCES BARCODE TO PRINT ON TOP.
                                    sLine1 = sLine1 & "B420,40,0,3,2,5,60,Y,""" & EplText(BinNum) & """" & vbCrLf
                                End If
                                sLine1 = sLine1 & "A375,110,0,2,2,2,R,"" BIN:" & EplText(BinNum) & """" & vbCrLf
                                sLine2 = Mfg(0) & "  " & Format(Today, "MM/dd/yy") & "  " & Format(Now, "HH:mm") & "    Pattern:" & sPattern
                                sLine1 = sLine1 & "A25,160,0,2,1,1,N,""" & EplText(sLine2) & """" & vbCrLf
                                sLine1 = sLine1 & "P" & Qty & vbCrLf
                                WriteToPrntr(sLine1, "LABEL-" & Qty, "LPT1")
                            Else                                         'alternate format
                                RemField = RemField & "^^"
                                sPartLen = Trim(FRAC(CSng(Val(sPartLen))))
                                sLine1 = "N" & vbCrLf
                                sLine1 = sLine1 & "Q207,23+0" & vbCrLf
                                sLine1 = sLine1 & "q800" & vbCrLf
                                sLine1 = sLine1 & "D9" & vbCrLf
                                sLine1 = sLine1 & "ZB" & vbCrLf
                                sLine2 = Left(OrderName, 20) & "  " & Left(TEXTRACT(RemField, 3, "^"), 20)
                                sLine1 = sLine1 & "A25,0,0,1,2,2,N,""" & EplText(sLine2) & """" & vbCrLf
                                sLine2 = PartName & "   " & Finish
                                sLine1 = sLine1 & "A25,40,0,3,1,1,N,""" & EplText(sLine2) & """" & vbCrLf
                                sLine2 = Left(TEXTRACT(RemField, 6, "^"), 18)
                                sLine1 = sLine1 & "A535,88,0,2,1,2,N,""" & EplText(sLine2) & """" & vbCrLf
                                sLine1 = sLine1 & "A25,70,0,3,2,2,N,""" & sPartLen & """" & vbCrLf

                                ' Unlike the default layout, the readable text here is the whole
                                ' BinID, and only the part after the underscore goes into the
                                ' barcode.
                                nIndex = InStr(BinID, "_")
                                If nIndex Then
                                    TextBarCode = BinID
                                    PartialBarcode = Right(BinID, Len(BinID) - nIndex)
                                    sLine1 = sLine1 & "A535,130,0,2,2,2,R,""" & EplText(TextBarCode) & """" & vbCrLf
                                    sLine1 = sLine1 & "B530,28,0,3,2,5,48,N,""" & EplText(PartialBarcode) & """" & vbCrLf
                                Else
                                    sLine1 = sLine1 & "A535,130,0,2,2,2,R,""" & EplText(BinID) & """" & vbCrLf
                                End If
                                ' Fields 2, 3 and 7 are joined with dashes. Fields 2 and 3 are cut
                                ' to 20 characters, but field 7 is not cut.
                                sLine2 = Left(TEXTRACT(RemField, 2, "^"), 20) _
                                & "-" _
                                & Left(TEXTRACT(RemField, 3, "^"), 20) _
                                & "-" _
                                & TEXTRACT(RemField, 7, "^")

                                sLine1 = sLine1 & "A25,120,0,3,1,1,N,""" & EplText(sLine2) & """" & vbCrLf

                                sLine2 = Mfg(0) & "  " & Format(Today, "MM/dd/yy") & "  " & Format(Now, "HH:mm") & "    Pattern:" & sPattern
                                sLine1 = sLine1 & "A25,160,0,2,1,1,N,""" & EplText(sLine2) & """" & vbCrLf
                                sLine1 = sLine1 & "P" & Qty & vbCrLf
                                WriteToPrntr(sLine1, "LABEL-" & Qty, "LPT1")
                            End If

                        Else                                                                    'multiple labels per job bin

                            ' Index is forced to 1 so the first backslash entry is printed first,
                            ' whatever the caller passed.
                            Index = 1
                            sPartLen = Trim(FRAC(CSng(Val(sPartLen))))


                            ' Each pass prints one label with P1, named LABEL- plus its position,
                            ' and takes entry Index from OrderName, RemField and BinID. For BinID
                            ' "A1\B2" the bins print as A1 and then B2. The loop stops once
                            ' TEXTRACT for the next index gives back BinID itself.
                            Do
                                sLine1 = ""
                                RemField = RemField & "^^"
                                sLine1 = Nothing
                                sLine1 = vbCrLf
                                sLine1 = sLine1 & "N" & vbCrLf
                                sLine1 = sLine1 & "Q200,28" & vbCrLf
                                sLine1 = sLine1 & "q800" & vbCrLf
                                sLine1 = sLine1 & "D6" & vbCrLf
                                sLine1 = sLine1 & "ZT" & vbCrLf
                                ' The "#" test and the FR prefix follow the single-label rule,
                                ' applied to this label's own entries.
                                If InStr(1, TEXTRACT(OrderName, Index, "\"), "#") Then
                                    sLine2 = Mid(TEXTRACT(TEXTRACT(RemField, Index, "\"), 2, "^"), 1, 20)
                                Else
                                    sLine2 = "FR: " & Mid(TEXTRACT(OrderName, Index, "\"), 1, 20) & ":" & Mid(TEXTRACT(TEXTRACT(RemField, Index, "\"), 2, "^"), 1, 20)
                                End If

                                sLine1 = sLine1 & "A25,0,0,3,2,2,N,""" & EplText(sLine2) & """" & vbCrLf
                                sLine2 = "PC:" & PartName & "     " & Finish
                                sLine1 = sLine1 & "A25,40,0,3,1,1,N,""" & EplText(sLine2) & """" & vbCrLf
                                sLine1 = sLine1 & "A25,70,0,3,1,2,N,""USE: " & EplText(Mid(TEXTRACT(TEXTRACT(RemField, Index, "\"), 1, "^"), 1, 40)) & """" & vbCrLf
                                sLine1 = sLine1 & "A25,110,0,4,2,2,N,""" & sPartLen & " in""" & vbCrLf
                                ' The bin for this label is its own backslash entry with spaces
                                ' removed, cut to 10 characters.
                                Dim BinNum As String = Left(Replace(TEXTRACT(BinID, Index, "\"), " ", ""), 10)

                                If True Then      'TRUE FORCES BARCODE TO PRINT ON TOP.
                                    sLine1 = sLine1 & "B420,40,0,3,2,5,60,Y,""" & EplText(BinNum) & """" & vbCrLf
                                End If
                                sLine1 = sLine1 & "A375,110,0,2,2,2,R,"" BIN:" & EplText(BinNum) & """" & vbCrLf
                                sLine2 = Mfg(0) & "  " & Format(Today, "MM/dd/yy") & "  " & Format(Now, "HH:mm") & "    Pattern:" & sPattern
                                sLine1 = sLine1 & "A25,160,0,2,1,1,N,""" & EplText(sLine2) & """" & vbCrLf
                                sLine1 = sLine1 & "P1" & vbCrLf
                                WriteToPrntr(sLine1, "LABEL-" & Index, "LPT1")
                                Index = Index + 1
                            Loop While TEXTRACT(BinID, Index, "\") <> (BinID)
                        End If

                    Else
                        '+++++++++++++++++++++++++CUSTOM PRINTER FORMAT++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                        If Dir(GetAppPath & "\PIONEER.TXT") = "" Then
                            ' DORTATO layout: the same structure as the standard one, but with
                            ' JOB, PartName and FAB captions, a SKID barcode at x 450, and the
                            ' pattern shown as S/L.
                            If InStr(1, BinID, "\") = 0 Then    '++++++++++REGULAR, not multi-label++++++++++++++++++++++
                                RemField = RemField & "^^"

                                sPartLen = Trim(FRAC(CSng(Val(sPartLen))))
                                sLine1 = Nothing
                                sLine1 = vbCrLf
                                sLine1 = sLine1 & "N" & vbCrLf
                                sLine1 = sLine1 & "Q200,28" & vbCrLf
                                sLine1 = sLine1 & "q800" & vbCrLf
                                sLine1 = sLine1 & "D6" & vbCrLf
                                sLine1 = sLine1 & "ZT" & vbCrLf
                                ' Both the order and caret field 2 are cut to 20 characters.
                                sLine2 = "JOB: " & Mid(OrderName, 1, 20) & "  FR:" & Mid(TEXTRACT(RemField, 2, "^"), 1, 20)
                                sLine1 = sLine1 & "A25,0,0,3,2,2,N,""" & EplText(sLine2) & """" & vbCrLf
                                sLine2 = "PartName:" & PartName & "     " & Finish
                                sLine1 = sLine1 & "A25,40,0,3,1,1,N,""" & EplText(sLine2) & """" & vbCrLf
                                sLine1 = sLine1 & "A25,70,0,3,1,2,N,""FAB: " & EplText(Mid(TEXTRACT(RemField, 1, "^"), 1, 40)) & """" & vbCrLf
                                sLine1 = sLine1 & "A25,110,0,4,2,2,N,""" & sPartLen & " in""" & vbCrLf
                                Dim BinNum As String = Left(Replace(BinID, " ", ""), 10)

                                If True Then      'TRUE FORCES BARCODE TO PRINT ON TOP.
                                    sLine1 = sLine1 & "A450,110,0,2,2,2,R,""SKID:" & EplText(BinNum) & """" & vbCrLf
                                    sLine1 = sLine1 & "B450,50,0,3,2,5,50,Y,""" & EplText(BinNum) & """" & vbCrLf
                                End If
                                sLine2 = Mfg(0) & "  " & Format(Today, "MM/dd/yy") & "  " & Format(Now, "HH:mm") & "    S/L:" & sPattern
                                sLine1 = sLine1 & "A25,160,0,2,1,1,N,""" & EplText(sLine2) & """" & vbCrLf
                                sLine1 = sLine1 & "P" & Qty & vbCrLf
                                WriteToPrntr(sLine1, "LABEL-" & Qty, "LPT1")
                                Wait(0.01)

                            Else                                    'JOB BIN WITH MULTIPLE LABELS
                                ' Multi-label DORTATO variant, following the same loop and stop
                                ' rule as the standard multi-label loop.
                                Index = 1
                                sPartLen = Trim(FRAC(CSng(Val(sPartLen))))
                                Do
                                    sLine1 = ""
                                    RemField = RemField & "^^"
                                    sLine1 = Nothing
                                    sLine1 = vbCrLf
                                    sLine1 = sLine1 & "N" & vbCrLf
                                    sLine1 = sLine1 & "Q200,28" & vbCrLf
                                    sLine1 = sLine1 & "q800" & vbCrLf
                                    sLine1 = sLine1 & "D6" & vbCrLf
                                    sLine1 = sLine1 & "ZT" & vbCrLf
                                    ' A caret is appended to this label's entry before field 2 is
                                    ' read, so an entry with a single caret separator still ends
                                    ' in a separator.
                                    sLine2 = "JOB:" & Mid(TEXTRACT(OrderName, Index, "\"), 1, 20) & " FR:" & Mid(TEXTRACT(TEXTRACT(RemField, Index, "\") & "^", 2, "^"), 1, 20)
                                    sLine1 = sLine1 & "A25,0,0,3,2,2,N,""" & EplText(sLine2) & """" & vbCrLf
                                    sLine2 = "PartName:" & PartName & "     " & Finish
                                    sLine1 = sLine1 & "A25,40,0,3,1,1,N,""" & EplText(sLine2) & """" & vbCrLf
                                    sLine1 = sLine1 & "A25,70,0,3,1,2,N,""FAB: " & EplText(Mid(TEXTRACT(TEXTRACT(RemField, Index, "\"), 1, "^"), 1, 40)) & """" & vbCrLf
                                    sLine1 = sLine1 & "A25,110,0,4,2,2,N,""" & sPartLen & " in""" & vbCrLf
                                    Dim BinNum As String = Left(Replace(TEXTRACT(BinID, Index, "\"), " ", ""), 10)

                                    If True Then      'TRUE FORCES BARCODE TO PRINT ON TOP.
                                        sLine1 = sLine1 & "A450,110,0,2,2,2,R,"" SKID:" & EplText(BinNum) & """" & vbCrLf
                                        sLine1 = sLine1 & "B450,50,0,3,2,5,50,Y,""" & EplText(BinNum) & """" & vbCrLf
                                    End If
                                    sLine2 = Mfg(0) & "  " & Format(Today, "MM/dd/yy") & "  " & Format(Now, "HH:mm") & "    S/L:" & sPattern
                                    sLine1 = sLine1 & "A25,160,0,2,1,1,N,""" & EplText(sLine2) & """" & vbCrLf
                                    sLine1 = sLine1 & "P1" & vbCrLf
                                    WriteToPrntr(sLine1, "LABEL-" & Index, "LPT1")
                                    Index = Index + 1
                                Loop While TEXTRACT(BinID, Index, "\") <> (BinID)
                            End If
                        Else
                            ' PIONEER layout: a shorter 190-dot form with PT#, O.L. length and
                            ' DIE# captions and no barcode.
                            If InStr(1, BinID, "\") = 0 Then
                                sPartLen = Trim(FRAC(CSng(Val(sPartLen))))
                                sLine1 = Nothing
                                sLine1 = vbCrLf
                                sLine1 = sLine1 & "N" & vbCrLf
                                sLine1 = sLine1 & "Q190,12+0" & vbCrLf
                                sLine1 = sLine1 & "q800" & vbCrLf
                                sLine1 = sLine1 & "D6" & vbCrLf
                                sLine1 = sLine1 & "ZT" & vbCrLf
                                sLine2 = "PT# " & OrderName
                                sLine1 = sLine1 & "A15,0,0,3,2,2,N,""" & EplText(sLine2) & """" & vbCrLf
                                ' Only the first 8 characters of PartName are printed after DIE#.
                                sLine2 = "O.L. " & sPartLen & "  DIE# " & Mid(PartName, 1, 8)
                                sLine1 = sLine1 & "A350,0,0,3,1,2,N,""" & EplText(sLine2) & """" & vbCrLf
                                ' In the single-label case, RemField is printed raw over two lines
                                ' of 50 characters: a 120-character remark shows characters 1 to
                                ' 50 and 51 to 100, and the rest is not printed.
                                sLine1 = sLine1 & "A25,50,0,2,1,2,N,""" & EplText(Mid(RemField, 1, 50)) & """" & vbCrLf
                                sLine1 = sLine1 & "A25,100,0,2,1,2,N,""" & EplText(Mid(RemField, 51, 50)) & """" & vbCrLf
                                sLine2 = Mfg(0) & "  " & Format(Today, "MM/dd/yy") & "  " & Format(Now, "HH:mm")
                                sLine1 = sLine1 & "A25,160,0,2,1,1,N,""" & EplText(sLine2) & """" & vbCrLf
                                sLine1 = sLine1 & "P" & Qty & vbCrLf
                                WriteToPrntr(sLine1, "LABEL-" & Qty, "LPT1")
                                Wait(0.01)
                            Else
                                ' The multi-label PIONEER loop uses only caret field 1 of each
                                ' entry, split over the same two 50-character lines.
                                Index = 1
                                sPartLen = Trim(FRAC(CSng(Val(sPartLen))))
                                Do
                                    sLine1 = ""
                                    RemField = RemField & "^^"
                                    sLine1 = Nothing
                                    sLine1 = vbCrLf
                                    sLine1 = sLine1 & "N" & vbCrLf
                                    sLine1 = sLine1 & "Q190,12+0" & vbCrLf
                                    sLine1 = sLine1 & "q800" & vbCrLf
                                    sLine1 = sLine1 & "D6" & vbCrLf
                                    sLine1 = sLine1 & "ZT" & vbCrLf
                                    sLine2 = "PT# " & Mid(TEXTRACT(OrderName, Index, "\"), 1, 20)
                                    sLine1 = sLine1 & "A15,0,0,3,2,2,N,""" & EplText(sLine2) & """" & vbCrLf
                                    sLine2 = "O.L. " & sPartLen & "  DIE# " & Mid(PartName, 1, 8)
                                    sLine1 = sLine1 & "A350,0,0,3,1,2,N,""" & EplText(sLine2) & """" & vbCrLf
                                    sLine1 = sLine1 & "A25,50,0,2,1,2,N,""" & EplText(Mid(TEXTRACT(TEXTRACT(RemField, Index, "\"), 1, "^"), 1, 50)) & """" & vbCrLf
                                    sLine1 = sLine1 & "A25,100,0,2,1,2,N,""" & EplText(Mid(TEXTRACT(TEXTRACT(RemField, Index, "\"), 1, "^"), 51, 50)) & """" & vbCrLf
                                    sLine2 = Mfg(0) & "  " & Format(Today, "MM/dd/yy") & "  " & Format(Now, "HH:mm") & "    S/L:" & sPattern
                                    sLine1 = sLine1 & "A25,160,0,2,1,1,N,""" & EplText(sLine2) & """" & vbCrLf
                                    sLine1 = sLine1 & "P1" & vbCrLf
                                    WriteToPrntr(sLine1, "LABEL-" & Index, "LPT1")
                                    Index = Index + 1
                                Loop While TEXTRACT(BinID, Index, "\") <> (BinID)
                            End If
                        End If


                    End If              '++++++++++++++++++++++++++++END CUSTOM FORMAT CONDITION+++++++++++++++++++++++++++++++++++++++++++++++++++++

            End Select
        End If
        ' Keeps a successful run from reaching the error handler.
        Exit Sub

' Reached only through On Error when something fails after the handler is armed, for example while
' building text or writing to the printer. The message is shown and the routine returns without
' retrying.
NOREADY:
        MsgBox("PRINTER ERROR!" & vbCrLf & "Check Printer and Connections.")
        Exit Sub
        Resume

    End Sub
#End Region


End Module
