' Prints the standard EPL2 label for one cut-list piece on the printer named TPS1.
' PrintStandardEvletiaLabel reads the CutList row by key. If the matching Extrusion row names a
' custom label other than NONE, it hands the whole job to PrintCustomLabel instead. Otherwise it
' builds one command string field by field, escapes each quoted database value with EplText, and
' sends the string in a single SendStringToPrinter call. When the global Mfg contains BRIVATIA,
' separate one-field labels for reinforcement and flange instructions follow, each as its own
' complete job.
Imports System.Reflection
Imports System.IO.Path
Imports Microsoft.Office.Interop
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports C1.C1Excel
Imports C1.Framework
Imports C1.Util.Licensing
Imports C1.Win.C1Command
Imports C1.Win.C1FlexGrid
Imports ToggleSwitch
Imports System.ServiceModel.OperationContextScope
Imports System.ServiceModel
Imports YaskawaControls
Imports YaskawaControlsInterpolated
Imports C1.C1Pdf
Imports C1.Win.C1Input

Partial Module TPSUTIL


    ''' <summary>
    ''' Escapes text for the quoted data of an EPL2 A or B command: a backslash becomes \\ and a
    ''' double quote becomes \", so 36" prints as 36" instead of ending the field early.
    ''' </summary>
    Public Function EplText(ByVal Text As String) As String
        ' Backslashes are doubled before quotes are escaped, so the backslash added for a quote is
        ' not doubled again: a"b becomes a\"b. Doing it the other way round would give a\\"b, and
        ' the quote would then end the field.
        Return Replace(Replace(Text, "\", "\\"), """", "\""")
    End Function

    ''' <summary>
    ''' CutListID is the CutList PKey. If no row has that key, nothing prints and the view is simply
    ''' disposed.
    ''' </summary>
    Public Sub PrintStandardEvletiaLabel(ByVal CutListID As Integer)
        ''--------------------------------------------------------------------------------------------
        ''--Standard label print format
        ''--------------------------------------------------------------------------------------------
        Dim strLen As String
        Dim BinLoc As String
        Dim StrPrintLine As String
        Dim dv As DataView
        Dim Darkness As String
        Dim Comments As String
        Dim Finish As String
        Dim idx As Integer = 0

        ' Every label job below uses this value in its D command, which sets print density on a 0
        ' to 15 scale.
        Darkness = "9"

        ' From here on, any runtime error jumps to PrinterErr and shows the printer message. That
        ' includes a failed query or a bad column name, not only printer faults.
        On Error GoTo PrinterErr
        ' CutListID is an Integer, so only digits are concatenated into the SQL.
        dv = GetDataView("SELECT * FROM CutList WHERE PKey = " & CutListID.ToString, DataDB)
        If dv.Count > 0 Then
            Dim PartNumber As String = NullCheckStr(dv(0).Item("NAME"))
            ' Single quotes are doubled so a part name containing an apostrophe stays inside the
            ' SQL string literal.
            Dim dvex As DataView = GetDataView("SELECT * FROM Extrusion WHERE PART_NAME = '" & PartNumber.Replace("'", "''") & "'", DataDB)
            If dvex.Count > 0 Then
                ' An empty CustomLabel or NONE means the standard layout below. Any other value
                ' sends the piece to PrintCustomLabel and leaves before any commands are built.
                If NullCheckStr(dvex(0).Item("CustomLabel")) <> "" And NullCheckStr(dvex(0).Item("CustomLabel")) <> "NONE" Then
                    PrintCustomLabel(CutListID)
                    Exit Sub
                End If
            End If
            Dim Application As String = NullCheckStr(dv(0).Item("ProjectName"))
            strLen = NullCheckStr(dv(0).Item("LENGTH"))
            BinLoc = NullCheckStr(dv(0).Item("BIN_INFO"))
            Comments = NullCheckStr(dv(0).Item("Remarks"))
            Finish = NullCheckStr(dv(0).Item("FINISH"))
            Dim Qty As Integer = NullCheckLong(dv(0).Item("QTY"))
            Comments &= "^^"
            Dim cnt As Integer = 0
            strLen = Trim(FRAC(Val(strLen), False))
            ' N clears the printer's image buffer so no fields from the previous label carry over.
            ' Q200,28 sets a 200-dot label with a 28-dot gap, q800 sets an 800-dot print width,
            ' and ZB prints from the bottom orientation. Each extra label below repeats this
            ' header because each is sent as a separate job.
            StrPrintLine = "N" & vbCrLf
            StrPrintLine = StrPrintLine & "Q200,28" + vbCrLf
            StrPrintLine = StrPrintLine & "q800" + vbCrLf
            StrPrintLine = StrPrintLine & "D" & Darkness & vbCrLf
            StrPrintLine = StrPrintLine & "ZB" + vbCrLf


            ''--------------------------------------------
            ''--Start of label layout 3.5x2
            ''--------------------------------------------
            Dim proj As String
            Dim Mf As String
            Dim myQ As Double
            proj = Application
            Mf = Mfg
            myQ = 3.75

            'Description/Part
            StrPrintLine &= "A20,55,0,4,1,1,N,""" & EplText(PartNumber) & """" & vbCrLf
            ' The A text command fields are x, y, rotation, font, horizontal and vertical
            ' multipliers, N for normal or R for reversed, then the quoted data. Database text
            ' goes through EplText so quotes inside it cannot end the field.
            StrPrintLine &= "A20,80,0,4,1,1,N,""" & EplText(NullCheckStr(dv(0).Item("PartDescription"))) & """" & vbCrLf
            StrPrintLine &= "A20,105,0,3,1,1,N,""" & EplText(NullCheckStr(dv(0).Item("ProductLine"))) & """" & vbCrLf
            StrPrintLine &= "A20,130,0,4,1,1,N,""" & EplText(NullCheckStr(dv(0).Item("Finish"))) & """" & vbCrLf
            ' The current local date and time, formatted for the machine's culture.
            StrPrintLine &= "A20,160,0,2,1,1,N,""" & Now.ToString & """" & vbCrLf
            ' The "#.###" format drops trailing zeros, so 36.5 by 48 prints as "36.5 x 48". The R
            ' flag prints the text reversed, light on dark.
            StrPrintLine &= "A375,55,0,3,1,1,R,""" & NullCheckNum(dv(0).Item("WindowWidth"), 0).ToString("#.###") & " x " & NullCheckNum(dv(0).Item("WindowHeight"), 0).ToString("#.###") & """" & vbCrLf

            StrPrintLine = StrPrintLine & "A530,10,0,4,1,1,N,""" & EplText(NullCheckStr(dv(0).Item("Balance"))) & """" & vbCrLf
            Dim TE As String = NullCheckStr(dv(0).Item("ToolingCode"))
            ' Left-pads the tooling code to at least four characters. A length of 1 runs the loop
            ' for cnt = 1 to 3, so "7" becomes "0007". An empty code becomes "0000". Codes of four
            ' or more characters are unchanged.
            For cnt = TE.Length To 3
                TE = "0" & TE
            Next
            ' The fixed "000.000" format makes each dimension exactly seven characters. Width
            ' 36.5, height 48 and tooling "7" give barcode data "036.500048.0000007", which keeps
            ' the parts at fixed positions.
            StrPrintLine = StrPrintLine & "B375,130,0,3,1,3,48,N,""" & NullCheckNum(dv(0).Item("WindowWidth"), 0).ToString("000.000") & NullCheckNum(dv(0).Item("WindowHeight"), 0).ToString("000.000") & EplText(TE) & """" & vbCrLf
            StrPrintLine = StrPrintLine & "A375,105,0,4,1,1,R,""" & EplText(NullCheckStr(dv(0).Item("ProjectName"))) & """" & vbCrLf
            StrPrintLine = StrPrintLine & "A425,90,0,1,1,1,N,""" & EplText(NullCheckStr(dv(0).Item("QASetting2"))) & """" & vbCrLf
            StrPrintLine = StrPrintLine & "A700,55,0,4,1,1,R,""" & EplText(NullCheckStr(dv(0).Item("BIN_INFO"))) & """" & vbCrLf
            StrPrintLine = StrPrintLine & "A635,10,0,4,1,1,N,""" & "" & EplText(NullCheckStr(dv(0).Item("BATCH"))) & """" & vbCrLf

            StrPrintLine = StrPrintLine & "A380,55,0,4,1,1,R,""" & EplText(NullCheckStr(dv(0).Item("LockSetting"))) & """" & vbCrLf

            ' BRIVATIA labels show the length as a decimal at x=445. Other labels show it as a
            ' fraction at x=325. On the Fab6FabJob screen, FabRun.LabelOffset is added to the
            ' printed length only.
            If Mfg.ToUpper.Contains("BRIVATIA") Then
                If CurScreen = ShowScreenTypes.Fab6FabJob Then
                    ' LENGTH is read again from the row as a number rather than taken from strLen.
                    ' With LENGTH 72.25 and LabelOffset 0.125, this prints "72.375".
                    StrPrintLine = StrPrintLine & "A445,10,0,3,2,2,N,""" & (NullCheckNum(dv(0).Item("LENGTH"), 0) + FabRun.LabelOffset).ToString("#.###") & """" & vbCrLf
                Else
                    StrPrintLine = StrPrintLine & "A445,10,0,3,2,2,N,""" & (NullCheckNum(dv(0).Item("LENGTH"), 0)).ToString("#.###") & """" & vbCrLf
                End If
            Else
                If CurScreen = ShowScreenTypes.Fab6FabJob Then
                    StrPrintLine = StrPrintLine & "A325,10,0,3,2,2,N,""" & FRAC(NullCheckNum(dv(0).Item("LENGTH"), 0) + FabRun.LabelOffset, False) & """" & vbCrLf
                Else
                    StrPrintLine = StrPrintLine & "A325,10,0,3,2,2,N,""" & FRAC(NullCheckNum(dv(0).Item("LENGTH"), 0), False) & """" & vbCrLf
                End If
            End If
            StrPrintLine = StrPrintLine & "A250,55,0,4,1,1,N,""" & EplText(NullCheckStr(dv(0).Item("PartRouting"))) & """" & vbCrLf
            StrPrintLine = StrPrintLine & "A375,80,0,4,1,1,N,""" & EplText(NullCheckStr(dv(0).Item("QASetting1"))) & """" & vbCrLf

            ' The top-left barcode encodes the project name. Its narrow and wide bar widths are 2
            ' and 4 dots, and it is 48 dots high.
            StrPrintLine = StrPrintLine & "B20,0,0,1,2,4,48,N,""" & EplText(NullCheckStr(dv(0).Item("ProjectName"))) & """" & vbCrLf

            Qty = 1
            ' P sets the number of copies. Qty was just set to 1, so one label prints whatever the
            ' row's QTY holds.
            StrPrintLine = StrPrintLine & "P" & Qty & vbCrLf

            ' The main label is sent before any instruction labels, so it prints first.
            SendStringToPrinter("TPS1", StrPrintLine)

            '--------------------------------------------------------
            '-- Extra instruction labels printed after the main label
            If Mfg.ToUpper.Contains("BRIVATIA") Then
                ' A blank or whitespace-only reinforcement code prints no extra label. Otherwise
                ' the code prints uppercased in large font 5.
                If Not (NullCheckStr(dv(0).Item("ReinforcementCode")).Trim = "") Then
                    Comments &= "^^"
                    strLen = Trim(FRAC(Val(strLen), False))
                    StrPrintLine = "N" & vbCrLf
                    StrPrintLine = StrPrintLine & "Q200,28" + vbCrLf
                    StrPrintLine = StrPrintLine & "q800" + vbCrLf
                    StrPrintLine = StrPrintLine & "D" & Darkness & vbCrLf
                    StrPrintLine = StrPrintLine & "ZB" + vbCrLf
                    StrPrintLine = StrPrintLine & "A35,65,0,5,1,1,N,""" & EplText(NullCheckStr(dv(0).Item("ReinforcementCode")).ToUpper) & """" + vbCrLf
                    StrPrintLine = StrPrintLine & "P1" & vbCrLf
                    SendStringToPrinter("TPS1", StrPrintLine)
                End If
                ' Contains matches any setting that includes the phrase, so "no flange left" also
                ' prints the REMOVE FLANGE label.
                If NullCheckStr(dv(0).Item("QASetting1")).ToUpper.Trim.Contains("NO FLANGE") Then
                    Comments &= "^^"
                    strLen = Trim(FRAC(Val(strLen), False))
                    StrPrintLine = "N" & vbCrLf
                    StrPrintLine = StrPrintLine & "Q200,28" + vbCrLf
                    StrPrintLine = StrPrintLine & "q800" + vbCrLf
                    StrPrintLine = StrPrintLine & "D" & Darkness & vbCrLf
                    StrPrintLine = StrPrintLine & "ZB" + vbCrLf
                    If NullCheckStr(dv(0).Item("QASetting1")).ToUpper.Trim.Contains("NO FLANGE") Then
                        ' The in-memory row is overwritten so that the next line reads the
                        ' replacement text. The main label already showed the original QASetting1,
                        ' because it was built before this step.
                        dv(0).Item("QASetting1") = "REMOVE FLANGE"
                    End If
                    StrPrintLine = StrPrintLine & "A35,65,0,5,1,1,N,""" & EplText(NullCheckStr(dv(0).Item("QASetting1")).ToUpper) & """" + vbCrLf
                    StrPrintLine = StrPrintLine & "P1" & vbCrLf
                    SendStringToPrinter("TPS1", StrPrintLine)
                Else
                    ' This variant prints the setting itself, uppercased. For example, "noflng
                    ' top" prints as "NOFLNG TOP".
                    If NullCheckStr(dv(0).Item("QASetting1")).ToUpper.Trim.Contains("NOFLNG") Then
                        Comments &= "^^"
                        strLen = Trim(FRAC(Val(strLen), False))
                        StrPrintLine = "N" & vbCrLf
                        StrPrintLine = StrPrintLine & "Q200,28" + vbCrLf
                        StrPrintLine = StrPrintLine & "q800" + vbCrLf
                        StrPrintLine = StrPrintLine & "D" & Darkness & vbCrLf
                        StrPrintLine = StrPrintLine & "ZB" + vbCrLf
                        If NullCheckStr(dv(0).Item("QASetting1")).ToUpper.Trim.Contains("NO FLANGE") Then
                            dv(0).Item("QASetting1") = "REMOVE FLANGE"
                        End If
                        StrPrintLine = StrPrintLine & "A35,65,0,5,1,1,N,""" & EplText(NullCheckStr(dv(0).Item("QASetting1")).ToUpper) & """" + vbCrLf
                        StrPrintLine = StrPrintLine & "P1" & vbCrLf
                        SendStringToPrinter("TPS1", StrPrintLine)
                    End If
                End If
                ' Same handling for QASetting2, but the fallback at the Else below matches only
                ' the exact text NOFLNG, not a containing string.
                If NullCheckStr(dv(0).Item("QASetting2")).ToUpper.Trim.Contains("NO FLANGE") Then
                    Comments &= "^^"
                    strLen = Trim(FRAC(Val(strLen), False))
                    StrPrintLine = "N" & vbCrLf
                    StrPrintLine = StrPrintLine & "Q200,28" + vbCrLf
                    StrPrintLine = StrPrintLine & "q800" + vbCrLf
                    StrPrintLine = StrPrintLine & "D" & Darkness & vbCrLf
                    StrPrintLine = StrPrintLine & "ZB" + vbCrLf
                    If NullCheckStr(dv(0).Item("QASetting2")).ToUpper.Trim.Contains("NO FLANGE") Then
                        dv(0).Item("QASetting2") = "REMOVE FLANGE"
                    End If
                    StrPrintLine = StrPrintLine & "A35,65,0,5,1,1,N,""" & EplText(NullCheckStr(dv(0).Item("QASetting2")).ToUpper) & """" + vbCrLf
                    StrPrintLine = StrPrintLine & "P1" & vbCrLf
                    SendStringToPrinter("TPS1", StrPrintLine)
                Else
                    ' After trimming and uppercasing, " noflng " matches, but "NOFLNG X" does not,
                    ' so no label prints for it.
                    If NullCheckStr(dv(0).Item("QASetting2")).ToUpper.Trim = "NOFLNG" Then
                        Comments &= "^^"
                        strLen = Trim(FRAC(Val(strLen), False))
                        StrPrintLine = "N" & vbCrLf
                        StrPrintLine = StrPrintLine & "Q200,28" + vbCrLf
                        StrPrintLine = StrPrintLine & "q800" + vbCrLf
                        StrPrintLine = StrPrintLine & "D" & Darkness & vbCrLf
                        StrPrintLine = StrPrintLine & "ZB" + vbCrLf
                        If NullCheckStr(dv(0).Item("QASetting2")).ToUpper.Trim = "NO FLANGE" Then
                            dv(0).Item("QASetting2") = "REMOVE FLANGE"
                        End If
                        StrPrintLine = StrPrintLine & "A35,65,0,5,1,1,N,""" & EplText(NullCheckStr(dv(0).Item("QASetting2")).ToUpper) & """" + vbCrLf
                        StrPrintLine = StrPrintLine & "P1" & vbCrLf
                        SendStringToPrinter("TPS1", StrPrintLine)
                    End If
                End If

            End If
        End If
        ' Reached on the normal path after all labels have been sent, and also when no CutList row
        ' was found.
        dv.Dispose()
        dv = Nothing

        Exit Sub
PrinterErr:
        ' Every error trapped since On Error lands here with this one message, then the routine
        ' ends.
        MsgBox("PRINTER ERROR!" & vbCrLf & "Check Printer and Connections.")
        Exit Sub
        Resume
    End Sub

End Module
