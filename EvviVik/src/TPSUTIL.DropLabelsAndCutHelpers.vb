' Prints shop-floor labels and supplies the string and geometry helpers around them. The label
' routines build EPL command text in a string, one command per line, and hand the finished string
' to modMain.SendStringToPrinter for the printer named "TPS1". GetLabelSplitParameters reads that
' same printer's resolution to decide how much of two texts fits side by side. The search routines
' layer on one another: EXTRACT_ finds delimiters through VB_FIND_EQ, which reorders its arguments
' for vbfindeq. The saw math and the machine-wait routines read module-level settings such as
' Saw_Kerf, FEED_LEFT_TO_RIGHT, RhinoVersion, Demo and SystemHalt. Most routines trap errors,
' report them by message box or SafelyDisplayError, and leave their result at its default.
Imports System.Drawing.Printing
Imports System.Security.Permissions
Imports System.Collections.Generic
Imports System.IO.Ports
Imports System.Text.RegularExpressions

Partial Module TPSUTIL

#Region "       VARIABLES"

#End Region

    ''' <summary>
    ''' Reads one CutList row by its PKey and sends two labels to TPS1: first an identification
    ''' label with a barcode, then a label listing the drill locations.
    ''' </summary>
    Public Sub PrintEvletiaPatioDoorsLabel(ByVal CutListID As Integer)
        '   Print Label for Patio Doors
        On Error GoTo Printer_err

        Dim intI As Integer
        ' CutListID is an Integer, so the concatenated query text can only ever hold digits after
        ' "PKey = ".
        Dim dvList As DataView = modAlnoviaUtils.GetDataView("SELECT * FROM CutList WHERE PKey = " & CutListID.ToString, modAlnoviaUtils.DataDB, "", True)

        ' When no row matches, nothing is printed and the routine only disposes the view.
        If dvList.Count > 0 Then
            '   Setup Strings
            Dim strFirstString As String = modAlnoviaUtils.NullCheckStr(dvList(0).Item("NAME"))
            Dim strThirdString As String = modAlnoviaUtils.NullCheckStr(dvList(0).Item("ProjectName"))
            Dim strFourthString As String = modAlnoviaUtils.NullCheckStr(dvList(0).Item("LENGTH"))
            Dim strRack As String = modAlnoviaUtils.NullCheckStr(dvList(0).Item("BIN_INFO"))
            Dim strRemarks As String = modAlnoviaUtils.NullCheckStr(dvList(0).Item("Remarks"))
            Dim strMaterial As String = modAlnoviaUtils.NullCheckStr(dvList(0).Item("FINISH"))
            Dim intParts As Integer = modAlnoviaUtils.NullCheckLong(dvList(0).Item("QTY"))
            strRemarks = strRemarks & "^^"

            Dim Spacing As Double

            '   Fit First String
            Dim strFirstPart As String
            Dim strSecondPart As String

            '   Setup Print Formats for New Barcode Label

            '   Setup Cut Data
            Dim len_inches As Single = Val(strFourthString)
            Dim frac_needed As Boolean = False
            strFourthString = Trim(FRAC(len_inches, frac_needed))

            '   Setup Label Format
            '   To Display Horizontally:            ^FWN
            '   (Prints on Side Closest to Notcher)
            Dim DataToPrint As String = "N" & vbCrLf
            ' The N on the line above clears the printer's image buffer, so these setup lines
            ' (label length and gap, width, density and print direction) always apply to a fresh
            ' label.
            DataToPrint = DataToPrint & "Q200,28" & vbCrLf
            DataToPrint = DataToPrint & "q800" & vbCrLf
            DataToPrint = DataToPrint & "D9" & vbCrLf
            DataToPrint = DataToPrint & "ZB" & vbCrLf

            '   Setup Print Values
            strFirstPart = strThirdString
            strSecondPart = Mfg
            Spacing = 3.75

            ' Text fields take the form A x,y,rotation,font,width multiplier,height multiplier,N
            ' or R for reverse,"data". The data sits between Chr(34) quotes, so text goes through
            ' EplText, which escapes its double quotes and backslashes.
            DataToPrint = DataToPrint & "A25,55,0,4,1,1,N," & Chr(34) & EplText(strFirstString) & Chr(34) & vbNewLine
            DataToPrint = DataToPrint & "A25,80,0,4,1,1,N," & Chr(34) & EplText(NullCheckStr(dvList(0).Item("PartDescription"))) & Chr(34) & vbNewLine
            DataToPrint = DataToPrint & "A25,105,0,3,1,1,N," & Chr(34) & EplText(NullCheckStr(dvList(0).Item("ProductLine"))) & Chr(34) & vbNewLine
            DataToPrint = DataToPrint & "A25,130,0,4,1,1,N," & Chr(34) & EplText(NullCheckStr(dvList(0).Item("Finish"))) & Chr(34) & vbNewLine
            ' The timestamp goes in unescaped because the default date and time text holds no
            ' double quotes.
            DataToPrint = DataToPrint & "A25,160,0,2,1,1,N," & Chr(34) & Now.ToString & Chr(34) & vbNewLine
            ' Width and height fall back to 0 through NullCheckNum before FRAC formats them, so a
            ' missing dimension still prints a value on each side of the " x ".
            DataToPrint = DataToPrint & "A125,130,0,2,1,1,R," & Chr(34) & FRAC(NullCheckNum(dvList(0).Item("WindowWidth"), 0), False) & " x " &
            FRAC(NullCheckNum(dvList(0).Item("WindowHeight"), 0), False) & Chr(34) & vbNewLine
            DataToPrint = DataToPrint & "A375,105,0,4,1,1,R," & Chr(34) & EplText(NullCheckStr(dvList(0).Item("ProjectName"))) & Chr(34) & vbNewLine
            DataToPrint = DataToPrint & "A700,55,0,4,1,1,R," & Chr(34) & EplText(NullCheckStr(dvList(0).Item("BIN_INFO"))) & Chr(34) & vbNewLine
            DataToPrint = DataToPrint & "A625,10,0,4,1,1,N," & Chr(34) & EplText(NullCheckStr(dvList(0).Item("BATCH"))) & Chr(34) & vbNewLine
            DataToPrint = DataToPrint & "A280,55,0,4,1,1,R," & Chr(34) & "" & Chr(34) & vbNewLine
            DataToPrint = DataToPrint & "A300,10,0,3,2,2,N," & Chr(34) & FRAC(NullCheckNum(dvList(0).Item("LENGTH"), 0), False) & Chr(34) & vbNewLine
            DataToPrint = DataToPrint & "A250,55,0,4,1,1,N," & Chr(34) & EplText(NullCheckStr(dvList(0).Item("PartRouting"))) & Chr(34) & vbNewLine

            '   Barcode
            DataToPrint = DataToPrint & "B25,0,0,3,1,3,48,N," & Chr(34) & EplText(NullCheckStr(dvList(0).Item("ProjectName"))) & Chr(34) & vbNewLine

            '   Set Number of Print Cycles
            intI = 1
            ' P with intI = 1 prints one copy of the buffered label, and the buffer must be sent
            ' before it is rebuilt for label 2.
            DataToPrint = DataToPrint & "P" & intI & vbCrLf

            '   Print To Label
            modMain.SendStringToPrinter("TPS1", DataToPrint)


            ' Print Label 2
            DataToPrint = "N" & vbCrLf
            ' Label 2 starts again from N, so nothing from the first label carries over; it prints
            ' PartDescription joined to DrillLocation4A by a colon, then DrillLocation1A to 3A on
            ' rows 60 dots apart in the same enlarged font.
            DataToPrint = DataToPrint & "Q200,28" & vbCrLf
            DataToPrint = DataToPrint & "q800" & vbCrLf
            DataToPrint = DataToPrint & "D9" & vbCrLf
            DataToPrint = DataToPrint & "ZB" & vbCrLf
            DataToPrint = DataToPrint & "A25,0,0,3,2,2,N," & Chr(34) & EplText(NullCheckStr(dvList(0).Item("PartDescription"))) & ":" & EplText(NullCheckStr(dvList(0).Item("DrillLocation4A"))) & Chr(34) & vbNewLine
            DataToPrint = DataToPrint & "A25,60,0,3,2,2,N," & Chr(34) & EplText(NullCheckStr(dvList(0).Item("DrillLocation1A"))) & Chr(34) & vbNewLine
            DataToPrint = DataToPrint & "A25,120,0,3,2,2,N," & Chr(34) & EplText(NullCheckStr(dvList(0).Item("DrillLocation2A"))) & Chr(34) & vbNewLine
            DataToPrint = DataToPrint & "A25,180,0,3,2,2,N," & Chr(34) & EplText(NullCheckStr(dvList(0).Item("DrillLocation3A"))) & Chr(34) & vbNewLine
            DataToPrint = DataToPrint & "A700,0,0,4,1,1,N," & Chr(34) & EplText(NullCheckStr(dvList(0).Item("BIN_INFO"))) & Chr(34) & vbNewLine
            '   Set Number of Print Cycles
            intI = 1
            DataToPrint = DataToPrint & "P" & intI & vbCrLf

            '   Print To Label
            modMain.SendStringToPrinter("TPS1", DataToPrint)

        End If

        dvList.Dispose()
        dvList = Nothing

        Exit Sub

' Any failure while querying, formatting or sending lands here, and the operator sees a single
' message with no retry.
Printer_err:
        MsgBox("PRINTER ERROR!" & vbCrLf & "Check Printer and Connections.")
    End Sub

    ''' <summary>
    ''' Divides UsableSpaceInches between FirstText plus SeparatorText and SecondText, printed side
    ''' by side. Afterwards the ByRef FirstText holds its truncated text with the separator
    ''' appended, and SecondPositionDOTS holds the x position in dots where the second text starts.
    ''' </summary>
    Private Sub GetLabelSplitParameters(ByRef FirstText As String, ByVal FirstFontCode As Integer,
                                        ByVal SecondText As String, ByVal SecondFontCode As Integer,
                                        ByRef SecondPositionDOTS As Integer,
                                        ByVal UsableSpaceInches As Double, ByVal SeparatorText As String)
        On Error GoTo Printer_err

        Dim iFontCode As Integer
        Dim FontCode As Integer
        Dim LetterPitch As Double
        Dim FirstFontPitch As Double
        Dim SecondFontPitch As Double

        '   Get Printer Resolution
        Dim PrinterResolution As Integer
        ' The printer's horizontal resolution in dots per inch picks the pitch table and also
        ' turns inches into dots further down.
        Dim PrinterDocument As New PrintDocument
        PrinterDocument.PrinterSettings.PrinterName = "TPS1"
        PrinterResolution = PrinterDocument.DefaultPageSettings.PrinterResolution.X
        PrinterDocument.Dispose()
        PrinterDocument = Nothing

        '   Setup Pitch for Each Font
        For iFontCode = 0 To 1
            '   Select Font
            If iFontCode = 0 Then
                FontCode = FirstFontCode
            Else
                FontCode = SecondFontCode
            End If
            ' Each font code maps to a characters-per-inch pitch, with one table for resolutions
            ' up to 204 and another above; codes outside 1 to 5 keep whatever LetterPitch held
            ' before.
            Select Case FontCode
                Case 1
                    If PrinterResolution <= 204 Then
                        LetterPitch = 20.3
                    Else
                        LetterPitch = 25
                    End If
                Case 2
                    If PrinterResolution <= 204 Then
                        LetterPitch = 16.9
                    Else
                        LetterPitch = 18.75
                    End If
                Case 3
                    If PrinterResolution <= 204 Then
                        LetterPitch = 14.5
                    Else
                        LetterPitch = 15
                    End If
                Case 4
                    If PrinterResolution <= 204 Then
                        LetterPitch = 12.7
                    Else
                        LetterPitch = 12.5
                    End If
                Case 5
                    If PrinterResolution <= 204 Then
                        LetterPitch = 5.6
                    Else
                        LetterPitch = 6.25
                    End If
            End Select
            ' On pass 0 the pitch is stored for the first text and on pass 1 for the second.
            If iFontCode = 0 Then
                FirstFontPitch = LetterPitch
            Else
                SecondFontPitch = LetterPitch
            End If
        Next

        If SecondText Is Nothing Then SecondText = ""

        '   Setup Data
        Dim FirstTextLen As Integer = FirstText.Length
        Dim SecondTextLen As Integer = SecondText.Length
        ' The separator counts against the first text's width, so a 20-character text with " - "
        ' at pitch 14.5 needs 23 / 14.5 = 1.586 inches.
        Dim FirstTextSpaceInchesNeeded As Double = (FirstTextLen + SeparatorText.Length) / FirstFontPitch
        Dim SecondTextSpaceInchesNeeded As Double = SecondTextLen / SecondFontPitch

        ' Each text first gets at most half the space, so neither one can crowd the other out
        ' entirely.
        If FirstTextSpaceInchesNeeded > (UsableSpaceInches / 2) Then
            FirstTextSpaceInchesNeeded = UsableSpaceInches / 2
        End If
        If SecondTextSpaceInchesNeeded > (UsableSpaceInches / 2) Then
            SecondTextSpaceInchesNeeded = UsableSpaceInches / 2
        End If

        ' When one text needs less than half, the other text may take the rest. With 4 usable
        ' inches, a first text needing 1.586 leaves 2.414 for the second; a 60-character first
        ' text is capped at 2, while a second needing 0.69 lets the first grow to 3.31.
        If FirstTextSpaceInchesNeeded < (UsableSpaceInches / 2) Then SecondTextSpaceInchesNeeded = UsableSpaceInches - FirstTextSpaceInchesNeeded
        If SecondTextSpaceInchesNeeded < (UsableSpaceInches / 2) Then FirstTextSpaceInchesNeeded = UsableSpaceInches - SecondTextSpaceInchesNeeded

        ' Rounding to 6 places before Floor keeps a product such as 22.9999999 from losing a
        ' character; in the 3.31-inch case 48 characters fit, and 48 - 3 = 45 characters of text
        ' remain before the separator.
        FirstTextLen = CInt(Math.Floor(Math.Round(FirstTextSpaceInchesNeeded * FirstFontPitch, 6))) - SeparatorText.Length
        If FirstTextLen > FirstText.Length Then FirstTextLen = FirstText.Length
        SecondTextLen = Math.Floor(SecondTextSpaceInchesNeeded * SecondFontPitch)
        If SecondTextLen > SecondText.Length Then SecondTextLen = SecondText.Length

        ' The second text starts 25 dots beyond the width of the kept first text. At resolution
        ' 203 with 23 characters at pitch 14.5 that is 203 * 23 / 14.5 + 25 = 347 dots.
        SecondPositionDOTS = PrinterResolution * ((FirstTextLen + SeparatorText.Length) / FirstFontPitch) + 25

        ' FirstTextLen goes negative when the separator alone is wider than the first text's
        ' share, and in that case FirstText is left unchanged.
        If FirstTextLen > -1 Then
            FirstText = Left(FirstText, FirstTextLen) & SeparatorText
        End If
        SecondText = Left(SecondText, SecondTextLen)

        Exit Sub

' On error, the ByRef outputs keep whatever values they had reached when the error occurred.
Printer_err:
        modAlnoviaUtils.SafelyDisplayError(Err.Description, "")
    End Sub

    ''' <summary>
    ''' Builds and prints a single label for a leftover drop piece, showing rack, material, finish,
    ''' drop length, bin number, and Mfg with the date and time.
    ''' </summary>
    Public Sub PrintDropLabel(ByVal Material As String, ByVal Finish As String, ByVal DropLength As Single, ByVal Rack As String, ByVal Bin As Integer)

        On Error GoTo Printer_err

        '   Setup Cut Data
        '   Setup Print Formats for New Barcode Label

        '   Setup Label Format
        Dim DataToPrint As String = vbCrLf
        '   To Display Horizontally:            ^FWN
        '   (Prints on Side Closest to Notcher)
        DataToPrint = DataToPrint & "N" & vbCrLf
        DataToPrint = DataToPrint & "Q200,28" & vbCrLf
        DataToPrint = DataToPrint & "q800" & vbCrLf
        DataToPrint = DataToPrint & "D6" & vbCrLf
        DataToPrint = DataToPrint & "ZB" & vbCrLf

        ' Rack, Material and Finish go through EplText because they sit between quotes; DropLength
        ' and Bin are numbers, so their text form holds no quote character.
        DataToPrint = DataToPrint & "A20,7,0,3,2,2,N," & Chr(34) & "DROP - " & EplText(Rack) & Chr(34) & vbNewLine
        DataToPrint = DataToPrint & "A20,65,0,2,2,2,N," & Chr(34) & EplText(Material) & Chr(34) & vbNewLine
        DataToPrint = DataToPrint & "A20,115,0,1,2,2,N," & Chr(34) & EplText(Finish) & Chr(34) & vbNewLine
        ' DropLength prints in reverse video using the default text of the Single, with no
        ' fraction formatting.
        DataToPrint = DataToPrint & "A500,60,0,3,2,2,R," & Chr(34) & DropLength & Chr(34) & vbNewLine
        DataToPrint = DataToPrint & "A620,10,0,2,2,2,N," & Chr(34) & "BIN: " & Bin & Chr(34) & vbNewLine
        ' The time is formatted as a 24-hour HH:mm.
        Dim strDesc As String = Mfg & " " & Format(Today(), "") & "  " & Format(TimeOfDay(), "HH:mm")
        DataToPrint = DataToPrint & "A20,165,0,3,1,1,N," & Chr(34) & EplText(strDesc) & Chr(34) & vbNewLine

        '   Set Number of Print Cycles
        DataToPrint = DataToPrint & "P1" & vbCrLf

        '   Print To Label
        modMain.SendStringToPrinter("TPS1", DataToPrint)
        Exit Sub
' In Demo mode printer errors are swallowed without a message.
Printer_err:
        '   Error within Printing Routine
        If Not Demo Then MsgBox("PRINTER ERROR!" & vbCrLf & "Check Printer and Connections.")

    End Sub

#Region " STRING FUNCTIONS "

    ''' <summary>
    ''' Returns the last K1 characters of C_, or an empty string when K1 is 0 or less.
    ''' VB_STRING_SUBTRACT_ only passes counts from 0 up to the string's length.
    ''' </summary>
    Private Function rit_(ByRef C_ As String, ByVal K1 As Integer) As String

        rit_ = ""
        If K1 > 0 Then
            rit_ = Mid(C_, Len(C_) - K1 + 1, K1)
            Exit Function
        End If

    End Function

    ''' <summary>
    ''' Returns the first K1 characters of C_, or an empty string when K1 is 0 or less.
    ''' </summary>
    Private Function lef_(ByRef C_ As String, ByVal K1 As Integer) As String


        lef_ = ""
        If K1 > 0 Then
            lef_ = Mid(C_, 1, K1)
            Exit Function
        End If

    End Function

    ''' <summary>
    ''' Returns the larger of the two values; on a tie it returns C8, which is the same number.
    ''' </summary>
    Public Function IMax(ByVal C9 As Integer, ByVal C8 As Integer) As Integer
        On Error GoTo Err_

11760:  If C9 > C8 Then
            IMax = C9
        Else
            IMax = C8
        End If
EXIT_:
        Exit Function
Err_:
        SafelyDisplayError(Err.Description, "")
        Resume EXIT_
    End Function

    ''' <summary>
    ''' Counts occurrences of c in List. Each search resumes one character after the previous hit,
    ''' so overlapping matches count: "AAA" holds "AA" twice, at positions 1 and 2.
    ''' </summary>
    Public Function C_COUNT(ByRef List As String, ByRef c As String) As Integer
        On Error GoTo Err_
        Dim P As Integer = 0
        Dim P_Count As Integer = 0

100:    P = InStr(P + 1, List, c)
        ' When InStr returns 0 the scan is finished and the tally becomes the result.
        If P < 1 Then GoTo 110
        P_Count = P_Count + 1
        GoTo 100
110:
        C_COUNT = P_Count
EXIT_:
        Exit Function
Err_:
        SafelyDisplayError(Err.Description, "")
        Resume EXIT_
    End Function

#End Region

#Region "FIND STRINGS"

    ' ADDS A FASTER METHOD
    Public Function MATCH(ByRef STRING1 As String, ByRef STRING2 As String,
                          Optional ByRef STARTPOS As Integer = 1,
                          Optional ByRef str1_begin As Integer = -1,
                          Optional ByRef str1_end As Integer = -1) As Integer
        ' Finds STRING2 in STRING1, returning 0 when either string is empty. STARTPOS, str1_begin
        ' and str1_end are ByRef, so a caller passing variables sees the adjusted values
        ' afterwards.
        On Error GoTo Err_

        If STRING2 = "" Or STRING1 = "" Then
            MATCH = 0
            Exit Function
        End If

        '   FASTER INSTR_ DROP_IN REPLACEMENT
        If str1_begin = -1 And str1_end > 0 Then str1_begin = 1
        ' Without a slice this is a plain InStr from STARTPOS, raised to at least 1.
        If str1_begin = -1 Then
            If STARTPOS < 1 Then STARTPOS = 1
            MATCH = InStr(STARTPOS, STRING1, STRING2)
            Exit Function
        End If
        ' str1_end is used as the slice length for Mid, defaulting to the rest of the string from
        ' str1_begin.
        If str1_end = -1 Then str1_end = Len(STRING1) - str1_begin + 1

        ' The position returned is relative to the slice: MATCH("ABCDEF", "D", 1, 3) searches
        ' "CDEF" and returns 2, not 4.
        MATCH = InStr(STARTPOS, Mid(STRING1, str1_begin, str1_end), STRING2)

        Exit Function
Err_:
        SafelyDisplayError(Err.Description, "")
        Resume EXIT_

EXIT_:
    End Function

    ''' <summary>
    ''' Removes every occurrence of each character of RVAR_ from LVAR_, treating RVAR_ as a set of
    ''' characters rather than a substring. For example, "A-B-C" minus "-B" gives "AC".
    ''' </summary>
    Public Function VB_STRING_SUBTRACT_(ByRef LVAR_ As String, ByVal RVAR_ As String) As String
        On Error GoTo Err_

        VB_STRING_SUBTRACT_ = ""
        ' An empty LVAR_ returns an empty string straight away.
        If LVAR_ = "" Then Exit Function

660:    LINDEX_ = LVAR_

        '   FASTER REPLACE
        If Len(RVAR_) = 1 Then
            ' For a single character, one Replace call removes all of its occurrences in a single
            ' step.
            VB_STRING_SUBTRACT_ = Replace(LVAR_, RVAR_, "")
            Exit Function
        End If

690:    Dim CCPOS, SUB1, SUB2 As Integer

        ' Both loops below strip characters in the same way, working on the copy held in LINDEX_.
        If Len(LINDEX_) < Len(RVAR_) Then GoTo 840
720:    For SUB1 = 1 To Len(RVAR_)

750:        Do
            ' Looks for the next remaining copy of the current character, and a result of 0
            ' (Nothing) moves on to the next character of RVAR_.
            CCPOS = InStr(LINDEX_, Mid(RVAR_, SUB1, 1))
            If CCPOS = Nothing Then GoTo 810
            ' Joins the text before and after CCPOS, dropping just the character at that position.
            LINDEX_ = lef_(LINDEX_, CCPOS - 1) & rit_(LINDEX_, Len(LINDEX_) - CCPOS)
            ' Once nothing remains, no further character can match, so the empty string is
            ' returned immediately.
            If Len(LINDEX_) = 0 Then VB_STRING_SUBTRACT_ = LINDEX_ : Exit Function

780:    Loop

810:    Next
        VB_STRING_SUBTRACT_ = LINDEX_
        Exit Function

840:    For SUB2 = 1 To Len(RVAR_)
870:        Do
            ' This loop does the same removal as the loop above; it is reached when LVAR_ is
            ' shorter than RVAR_.
            CCPOS = InStr(LINDEX_, Mid(RVAR_, SUB2, 1))
            If CCPOS = Nothing Then GoTo 930
            LINDEX_ = lef_(LINDEX_, CCPOS - 1) & rit_(LINDEX_, Len(LINDEX_) - CCPOS)
            If Len(LINDEX_) = 0 Then VB_STRING_SUBTRACT_ = LINDEX_ : Exit Function

900:    Loop
930:    Next
        VB_STRING_SUBTRACT_ = LINDEX_
        Exit Function

960:    Exit Function
Err_:
        SafelyDisplayError(Err.Description, "")
        Resume EXIT_

EXIT_:
    End Function

    'END ADDITION
    Public Function COUNT_(ByRef LST_ As String, ByVal NN As Integer) As Integer
        ' Counts how many times the character with code NN occurs in LST_, by measuring how much
        ' shorter the string gets when that character is removed.
        On Error GoTo Err_

        '   ASCII CHARACTER # nn
        '   AMOUNT POSITION

        '****************************************************************
        '   LINE #5795
        '****************************************************************
5795:   K1 = Len(LST_)
        ' A negative code or an empty list gives 0. Otherwise, for "A,B,C" and NN = 44 the result
        ' is 5 - 3 = 2.
        If NN < 0 Or K1 = 0 Then COUNT_ = 0 : GoTo 5821

        '   FASTER REPLACE
        COUNT_ = Len(LST_) - Len(Replace(LST_, Chr(NN), ""))
        Exit Function

        '****************************************************************
        '   LINE #5821
        '****************************************************************

5821:
        Exit Function
Err_:
        SafelyDisplayError(Err.Description, "")
        Resume EXIT_

EXIT_:
    End Function

    ''' <summary>
    ''' Returns field NN of LST_, using CC_ as the delimiter between fields. A field is only
    ''' returned when a delimiter follows it, so the text after the last delimiter comes back empty.
    ''' </summary>
    Public Function EXTRACT_(ByRef LST_ As String, ByVal NN As Integer, ByVal CC_ As String) As String
        ' ASCII ITEM # nn IN LIST
        On Error GoTo Err_
Err_:
        '   Line #5135
5135:
        ' ALL DONE?
        If NN = 0 Or LST_ = "" Or CC_ = "" Then EXTRACT_ = "" : Exit Function

5190:   Dim BPOS As Integer
        ' NN values below 1 are treated as 1 further down.
        Dim EPOS As Integer
        Dim LLEN As Integer = Len(CC_)

        ' SEARCH ONLY IF NN IS POSITIVE
        If NN < 1 Then NN = 1

        'LOCATE ITEM N
        BPOS = VB_FIND_EQ(LST_, -1, -1, CC_, 1, NN - 1)
        ' BPOS is the delimiter before the field and EPOS the one after it. For field 1, asking
        ' for the 0th match yields 0, so the field starts at the beginning of the string.
        EPOS = VB_FIND_EQ(LST_, -1, -1, CC_, 1, NN)

        'LOCATE ITEM ONLY IF IT EXISTS IN LST_
        If EPOS = Nothing Then EXTRACT_ = "" : Exit Function
        ' Returns empty when there is no closing delimiter, or when the closing delimiter does not
        ' come after the opening one.
        If EPOS < BPOS + 1 Then EXTRACT_ = "" : Exit Function

        'FOLLOW THRU
5220:   If NN < 2 Then LLEN = 1
        ' For "A,B,C," with NN = 2, BPOS = 2 and EPOS = 4, so this is Mid(LST_, 3, 1), giving "B".
        ' With NN = 1, BPOS = 0 and EPOS = 2, which gives Mid(LST_, 1, 1), or "A".
        EXTRACT_ = Mid(LST_, BPOS + LLEN, EPOS + Len(CC_) - (BPOS + LLEN) - 1)

    End Function

    ''' <summary>
    ''' Passes arguments through to vbfindeq, moving the search text ahead of the start and length
    ''' arguments. EXTRACT_ passes -1 for both, meaning start at 1 and use the whole search text.
    ''' </summary>
    Public Function VB_FIND_EQ(ByRef OR_STRING_ As String,
                        ByVal BV_FIRST_BYTE1 As Integer,
                        ByVal BV_NO_OF_BYTES1 As Integer,
                        ByVal BV_SEARCH_FOR_ As String,
                        ByVal BV_STEP_BY As Integer,
                        ByVal X_COUNT As Integer) As Integer

        VB_FIND_EQ = vbfindeq(OR_STRING_, BV_SEARCH_FOR_, BV_FIRST_BYTE1, BV_NO_OF_BYTES1, BV_STEP_BY, X_COUNT)
    End Function

    ' ADDS A FASTER METHOD
    Public Function vbfindeq(ByRef MBSTRING As String,
                             ByRef search_string_ As String,
                             Optional ByVal STARTING_BYTE As Integer = 1,
                             Optional ByVal NO_OF_BYTES As Integer = 0,
                             Optional ByVal STEP_SIZE As Integer = 1,
                             Optional ByVal X_COUNT As Integer = 1) As Long
        ' Returns the position of the X_COUNT-th match of search_string_ in MBSTRING, counting
        ' only matches that sit a whole number of STEP_SIZE steps from STARTING_BYTE, and returns
        ' 0 when no such match exists.
        On Error GoTo Err_

        ' Records the requested count in REAL_X_COUNT before X_COUNT is counted down.
        REAL_X_COUNT = X_COUNT

        '************************************************************************************
        '   DECLARE VARIABLES
        '************************************************************************************

        Dim XPOS As Integer
        Dim CC As String
        Dim ADDR1 As Integer
        Dim XBEG As Integer

        '************************************************************************************
        '   SELECT X-th MATCH OF CHR(NN) IN (ADDR1).  IGNORE X-th MATCH IF
        '       VB-POSITION OF CC IS LE (ADDR1)
        '************************************************************************************


        '************************************************************************************
        '   LINE #5035
        '************************************************************************************

        If Len(search_string_) = 0 Or X_COUNT < 1 Then vbfindeq = 0 : Exit Function


        '************************************************************************************
        '   SET ADDR2 TO 1 IF LT 1
        '************************************************************************************

        If STARTING_BYTE < 1 Then STARTING_BYTE = 1


840:    If NO_OF_BYTES < 1 Then
            ' With no byte count given, the whole search text is used and a backward search starts
            ' from the end of MBSTRING; otherwise the count both trims the search text and marks
            ' where a backward search starts.
            NO_OF_BYTES = Len(search_string_)
            NO_OF_BYTES2 = Len(MBSTRING)
        Else
            NO_OF_BYTES2 = NO_OF_BYTES
        End If


        '************************************************************************************
        '   SEARCH FOR THE X-th STRING CC IN OR-STRING
        '************************************************************************************

        CC = Mid(search_string_, 1, NO_OF_BYTES)
        ' ADDR1 is the position just before the start, so XPOS - ADDR1 - 1 below is the match's
        ' offset from STARTING_BYTE.
        ADDR1 = STARTING_BYTE - 1
        XBEG = STARTING_BYTE

        '************************************************************************************
        '   LINE #5065 , IF POSITION NOT FOUND
        '************************************************************************************

870:    If STEP_SIZE < 1 Then
            ' A STEP_SIZE below 1 makes the search run backward with InStrRev instead of forward.
            XPOS = InStrRev(MBSTRING, CC, NO_OF_BYTES2)
        Else
            XPOS = InStr(XBEG, MBSTRING, CC)
        End If
        ' When no further match exists, the result is 0, even if some matches were already
        ' counted.
        If XPOS <= 0 Then vbfindeq = 0 : Exit Function


        '************************************************************************************
        '   FOUND MATCH, IF POSITION LE (ADDR1), IGNORE MATCH AND SEARCH FURTHER
        '************************************************************************************
900:
        ' Matches at or before ADDR1 are skipped, and the search resumes one character past the
        ' match.
        If XPOS <= ADDR1 Then XBEG = XPOS + 1 : GoTo 870


        '************************************************************************************
        '  FOUND MATCH, IF PREVIOUS MATCHES HAD SAME CONTENT, COMPARE QUANTER -- IF MATCH IS
        '  FALSE, FIND NEXT MATCH
        '***********************************************************************************
930:
        ' Only aligned matches count: with STARTING_BYTE 1 and STEP_SIZE 2, a match at position 4
        ' is skipped because (4 - 1) Mod 2 = 1, while one at position 5 counts.
        If (XPOS - ADDR1 - 1) Mod STEP_SIZE <> 0 Then XBEG = 1 + XPOS : GoTo 870


        '************************************************************************************
        '   FOUND X-th MATCH C$, RETURN ITS POSTION
        '************************************************************************************

960:    X_COUNT = X_COUNT - 1
        ' After a counted match, the next search starts STEP_SIZE characters past it, so with step
        ' 1 two overlapping matches can both count.
        If X_COUNT > 0 Then XBEG = XPOS + STEP_SIZE : GoTo 870


        '************************************************************************************
        '    SET VARIABLES AND RETURN WITH POSTION PLUS RETURN
        '************************************************************************************

990:    vbfindeq = XPOS
        Exit Function
Err_:
        SafelyDisplayError(Err.Description, "")
        Resume EXIT_

EXIT_:
    End Function

#End Region

#Region " COMMON MATH FUNCTIONS "

    ''' <summary>
    ''' Returns the extra length an angled cut adds across a face of width Side, equal to tan(|90 -
    ''' Angle|) * Side. At 60 degrees with Side 2 this is tan(30) * 2 = 1.155, and at 45 degrees it
    ''' is 2.
    ''' </summary>
    Public Function AngleCutAdd(ByVal Angle As Single, ByVal Side As Single, Optional ByVal IsBevel As Boolean = False) As Single
        On Error GoTo Err_
        Dim Val1 As Boolean
        If IsBevel = False Then Val1 = (Angle < 45) Else Val1 = False
        ' Square cuts (90), angles above 135, and angles below 45 on non-bevel cuts all add
        ' nothing; for a bevel, angles below 45 are still computed.
        If (Val1 = True Or Angle > 135 Or Angle = 90) Then AngleCutAdd = 0 Else _
            AngleCutAdd = Math.Tan(Math.Abs(90 - Angle) * Math.PI / 180) * Side
        Exit Function
Err_:
        SafelyDisplayError(Err.Description, "")
        Resume EXIT_
EXIT_:
    End Function

    ''' <summary>
    ''' Returns the kerf's width measured along the material at the cut angle, equal to Kerf /
    ''' sin(Angle). A 0.125 kerf at 45 degrees becomes 0.125 / 0.7071 = 0.1768.
    ''' </summary>
    Public Function AngleKerf(ByVal Angle As Single, Optional ByVal Kerf As Single = -1) As Single
        On Error GoTo Err_
        ' Leaving out Kerf, or passing -1, uses the module's Saw_Kerf.
        If Kerf = -1 Then Kerf = Saw_Kerf
        ' Angles below 44 or above 136, and exactly 90, use the kerf unchanged; 44 and 136
        ' themselves are still divided.
        If (Angle < 44 Or Angle > 136 Or Angle = 90) Then AngleKerf = Kerf Else _
            AngleKerf = Kerf / (Math.Sin(Angle * Math.PI / 180))
        Exit Function
Err_:
        SafelyDisplayError(Err.Description, "")
        Resume EXIT_
EXIT_:
    End Function

    ''' <summary>
    ''' Sums one length correction for the left end and one for the top, each equal to the fence
    ''' distance divided by |tan(angle)|, with a sign set by feed direction and by which side of 90
    ''' the angle lies.
    ''' </summary>
    Public Function MiterAdjust(ByVal Langle As Single, Optional ByVal Tangle As Single = 90) As Single
        On Error GoTo Err_

        ' Each factor is 0 for angles outside 44 to 136 or equal to 90, so the default Tangle of
        ' 90 contributes nothing.
        Dim MAL_FACTOR As Single
        ' For RV.v545 and RV.v145 the fence distance is reduced by SawExtend before it is divided
        ' by the tangent.
        Dim MAT_FACTOR As Single
        ' When feeding left to right, a left angle below 90 is positive and a top angle above 90
        ' is positive; the other feed direction reverses both. For example, Langle 45 fed left to
        ' right on another RhinoVersion adds +FenceOffset.
        Dim LSIGN As Integer
        Dim TSIGN As Integer

        '   Left Sign
        If (Langle < 44 Or Langle > 136 Or Langle = 90) Then LSIGN = 0 Else _
            If FEED_LEFT_TO_RIGHT Then If Langle < 90 Then LSIGN = 1 Else LSIGN = -1 _
            Else If Langle > 90 Then LSIGN = 1 Else LSIGN = -1

        '   Top Sign
        If (Tangle < 44 Or Tangle > 136 Or Tangle = 90) Then TSIGN = 0 Else _
            If FEED_LEFT_TO_RIGHT Then If Tangle > 90 Then TSIGN = 1 Else TSIGN = -1 _
            Else If Tangle < 90 Then TSIGN = 1 Else TSIGN = -1

        '   Left Assignment
        If LSIGN <> 0 Then _
            If (RhinoVersion = RV.v545) Or (RhinoVersion = RV.v145) Then _
            MAL_FACTOR = LSIGN * ((FenceOffset - SawExtend) / Math.Abs(Math.Tan(Langle * Math.PI / 180))) Else _
            MAL_FACTOR = LSIGN * (FenceOffset / Math.Abs(Math.Tan(Langle * Math.PI / 180))) Else MAL_FACTOR = 0

        '   Top Assignment
        If TSIGN <> 0 Then _
            If (RhinoVersion = RV.v545) Or (RhinoVersion = RV.v145) Then _
            MAT_FACTOR = TSIGN * ((FenceOffset - SawExtend) / Math.Abs(Math.Tan(Tangle * Math.PI / 180))) Else _
            MAT_FACTOR = TSIGN * (FenceOffset / Math.Abs(Math.Tan(Tangle * Math.PI / 180))) Else MAT_FACTOR = 0

        '   Combine And Return Value
        MiterAdjust = MAL_FACTOR + MAT_FACTOR
        Exit Function
Err_:
        SafelyDisplayError(Err.Description, "")
        Resume EXIT_
EXIT_:
    End Function

#End Region

#Region " OBSOLETE ROUTINES "


#End Region

#Region " ROUTINES PENDING MIGRATION TO RHINO CLASSES "

    ''' <summary>
    ''' Blocks until ContinueSwitch reports the button pressed, polling every 125/1000 passed to
    ''' Wait. In Demo mode it returns at once.
    ''' </summary>
    Public Sub FindContinue()
        '   A Subroutine to wait for the "continue" button to be pressed

        On Error GoTo Err_

        '********************************************************
        '   WAIT FOR CONTINUE BUTTON
        '********************************************************

200:
        ' SystemHalt is cleared on entry and again at each restart, so only a halt raised while
        ' waiting sends control back to this point.
        SystemHalt = False
        If Demo Then Exit Sub
        Do Until ContinueSwitch()
            '   Exit Routine IF System Is In The Process Of Stopping
            If RhinoVersion <> RV.v145 Then
                ' Except on RV.v145, a pusher stop, the stop button or Demo ends the wait without
                ' a press.
                If SMStop(YASKAWA.mPusher, False) Or Stop_Button(0) Or Demo Then Exit Sub
                '   System Is Halted - Return To Top Of Subroutine
                If SystemHalt Then GoTo 200
            End If
            ' The pause between polls keeps the loop from re-reading the switch continuously.
            Wait(125 / 1000)
        Loop

        Exit Sub
Err_:
        SafelyDisplayError(Err.Description, "")
        Resume EXIT_
EXIT_:
    End Sub

    ''' <summary>
    ''' Jogs the pusher at speed -2 until FabEyeIN reports the eye on, then halts it. It does
    ''' nothing when a stop, a halt or Demo is already active.
    ''' </summary>
    Public Sub FindEyeIn()
        '   A Subroutine to move the pusher in until the eye goes on

        On Error GoTo Err_

        If Stop_Button(0) Or SystemHalt Or Demo Then Exit Sub
        ' The pusher is halted before the jog starts, so the jog begins from standstill.
        SMHalt(YASKAWA.mPusher, True)
        SMJog(YASKAWA.mPusher, -2)

        ' Polls with no pause, leaving the loop only when the eye turns on or a stop condition
        ' occurs.
        Do Until FabEyeIN()
            If Stop_Button(0) Or Demo Or SMStop(YASKAWA.mPusher, False) Then
                SMHalt(YASKAWA.mPusher, True)
                Exit Sub
            End If
        Loop

        ' Halting here ends the jog at the point where the eye came on.
        SMHalt(YASKAWA.mPusher, True)
        Exit Sub
Err_:
        SafelyDisplayError(Err.Description, "")
        Resume EXIT_

EXIT_:
    End Sub

    ''' <summary>
    ''' Refreshes the inputs through Read_Inputs, but the result stays False on every call.
    ''' </summary>
    Public Function SawMotorON() As Boolean

        SawMotorON = False
        Read_Inputs()

    End Function

#End Region

#Region " ROUTINES PENDING MIGRATION TO CLASSES "

    ''' <summary>
    ''' Shows strMSG in frmOPTMSG with OK and SKIP buttons as a modal dialog over frmMain.
    ''' </summary>
    Public Function AutoLoaderChkManual(ByRef strMSG As String) As Boolean
        On Error GoTo Err_

            With frmOPTMSG
                .btnAffirmative.Visible = True
                .btnAffirmative.Text = "OK"
                .btnNegative.Visible = True
                .btnNegative.Text = "SKIP"
                .lblMessageLabel.Text = strMSG
            End With
            ' ShowDialog blocks until the form closes, so ReturnKeyStr is read only after the
            ' operator has chosen.
            frmOPTMSG.ShowDialog(frmMain)
            ' Only the value "NO" gives False, and any other value gives True; an error before
            ' this line leaves the default False.
            If ReturnKeyStr = "NO" Then AutoLoaderChkManual = False Else AutoLoaderChkManual = True

            Exit Function
Err_:
            SafelyDisplayError(Err.Description, "")
            Resume EXIT_
EXIT_:
    End Function

#End Region

End Module
