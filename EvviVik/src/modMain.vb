' Shared module for a machine-control program, covering Win32 tray-icon and spooler declarations,
' raw label printing, and thin wrappers over controller outputs and inputs. For labels,
' PrintMiterLabel builds a text command string from a caret-separated remark. SendStringToPrinter
' copies that string into unmanaged ANSI memory, and SendBytesToPrinter sends the bytes through
' the spooler's open, document, page, write and close sequence. The hardware wrappers switch named
' outputs or refresh the shared Input_Array before reading one flag. In most of them the global
' Demo or NOTCHER flags turn the call into a no-op, so functions return their default False.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

Module modMain

    Public ActiveForm As String

    ''' <summary>
    ''' Uses the ANSI shell entry point; the NotifyIconData passed by reference must have cbSize set
    ''' before the call, as the Win32 API requires.
    ''' </summary>
    Public Declare Function Shell_NotifyIconA Lib "shell32" (ByVal dwMessage As Integer, ByRef lpData As NotifyIconData) As Boolean
    ''' <summary>
    ''' These Declare forms take Integer handles and ANSI strings, and they share names with the
    ''' Unicode DllImport forms below; the argument types at each call pick which one binds.
    ''' </summary>
    Public Declare Function OpenPrinter Lib "Winspool.drv" Alias "OpenPrinterA" (ByVal pPrinterName As String, ByRef phPrinter As Integer, ByRef pDefault As PRINTER_DEFAULTS) As Integer
    Public Declare Function ClosePrinter Lib "Winspool.drv" (ByVal hPrinter As Integer) As Integer
    Public Declare Function StartDocPrinter Lib "winspool.drv" Alias "StartDocPrinterA" (ByVal hPrinter As Integer, ByVal Level As Integer, ByRef pDocInfo As DOCINFOW) As Integer
    Public Declare Function EndDocPrinter Lib "Winspool.drv" (ByVal hPrinter As Integer) As Integer
    Public Declare Function StartPagePrinter Lib "Winspool.drv" (ByVal hPrinter As Integer) As Integer
    Public Declare Function EndPagePrinter Lib "Winspool.drv" (ByVal hPrinter As Integer) As Integer
    Public Declare Function WritePrinter Lib "Winspool.drv" (ByVal hPrinter As Integer, ByVal pBuf As String, ByVal cdBuf As Integer, ByRef pcWritten As Integer) As Integer

    ''' <summary>
    ''' Unicode entry points taking IntPtr handles; SendBytesToPrinter works with these through an
    ''' IntPtr printer handle.
    ''' </summary>
    <DllImport("winspool.Drv", EntryPoint:="OpenPrinterW", SetLastError:=True, CharSet:=CharSet.Unicode, ExactSpelling:=True, CallingConvention:=CallingConvention.StdCall)>
    Public Function OpenPrinter(ByVal src As String, ByRef hPrinter As IntPtr, ByVal pd As Long) As Boolean
    End Function
    <DllImport("winspool.Drv", EntryPoint:="ClosePrinter", SetLastError:=True, CharSet:=CharSet.Unicode, ExactSpelling:=True, CallingConvention:=CallingConvention.StdCall)>
    Public Function ClosePrinter(ByVal hPrinter As IntPtr) As Boolean
    End Function
    <DllImport("winspool.Drv", EntryPoint:="StartDocPrinterW", SetLastError:=True, CharSet:=CharSet.Unicode, ExactSpelling:=True, CallingConvention:=CallingConvention.StdCall)>
    Public Function StartDocPrinter(ByVal hPrinter As IntPtr, ByVal level As Integer, ByRef pDI As DOCINFOW) As Boolean
    End Function
    <DllImport("winspool.Drv", EntryPoint:="EndDocPrinter", SetLastError:=True, CharSet:=CharSet.Unicode, ExactSpelling:=True, CallingConvention:=CallingConvention.StdCall)>
    Public Function EndDocPrinter(ByVal hPrinter As IntPtr) As Boolean
    End Function
    <DllImport("winspool.Drv", EntryPoint:="StartPagePrinter", SetLastError:=True, CharSet:=CharSet.Unicode, ExactSpelling:=True, CallingConvention:=CallingConvention.StdCall)>
    Public Function StartPagePrinter(ByVal hPrinter As IntPtr) As Boolean
    End Function
    <DllImport("winspool.Drv", EntryPoint:="EndPagePrinter", SetLastError:=True, CharSet:=CharSet.Unicode, ExactSpelling:=True, CallingConvention:=CallingConvention.StdCall)>
    Public Function EndPagePrinter(ByVal hPrinter As IntPtr) As Boolean
    End Function
    ''' <summary>
    ''' Takes a pointer to an unmanaged byte buffer, so the caller owns that memory and must free it
    ''' after the call.
    ''' </summary>
    <DllImport("winspool.Drv", EntryPoint:="WritePrinter", SetLastError:=True, CharSet:=CharSet.Unicode, ExactSpelling:=True, CallingConvention:=CallingConvention.StdCall)>
    Public Function WritePrinter(ByVal hPrinter As IntPtr, ByVal pBytes As IntPtr, ByVal dwCount As Integer, ByRef dwWritten As Integer) As Boolean
    End Function

    Public Declare Function SystemParametersInfo Lib "user32" Alias "SystemParametersInfoA" (ByVal uAction As Integer, ByVal uParam As Integer, ByRef lpvParam As Object, ByVal fuWinIni As Integer) As Integer

    Public NetWorkDown As Boolean
    ''' <summary>
    ''' Standard Win32 mouse message codes.
    ''' </summary>
    Public Const WM_MOUSEMOVE As Integer = &H200
    Public Const WM_LButtonDblClk As Integer = &H203
    Public Const WM_LButtonDown As Integer = &H201
    Public Const WM_LButtonUp As Integer = &H202
    Public Const WM_RButtonDblClk As Integer = &H206
    Public Const WM_RButtonDown As Integer = &H204
    Public Const WM_RButtonUp As Integer = &H205

    ''' <summary>
    ''' Shell_NotifyIcon commands, passed as dwMessage.
    ''' </summary>
    Public Const NIM_ADD As Integer = 0
    Public Const NIM_MODIFY As Integer = 1
    Public Const NIM_DELETE As Integer = 2

    ''' <summary>
    ''' Bit flags that are OR-ed into uFlags to mark which NotifyIconData fields are valid.
    ''' </summary>
    Public Const NIF_MESSAGE As Integer = 1
    Public Const NIF_ICON As Integer = 2
    Public Const NIF_TIP As Integer = 4

    ''' <summary>
    ''' Access rights for PRINTER_DEFAULTS.DesiredAccess; the shown code asks only for user access,
    ''' which is enough to submit jobs.
    ''' </summary>
    Public Const PRINTER_ACCESS_ADMINISTER As Integer = &H4
    Public Const PRINTER_ACCESS_USER As Integer = &H8

    Public Const SPI_SCREENSAVERRUNNING As Short = 97

    ''' <summary>
    ''' Mirrors the shell's notify-icon record with Integer handles; szTip is marshalled inline as a
    ''' fixed 64-character array, so longer tips cannot fit.
    ''' </summary>
    Public Structure NotifyIconData
        Public cbSize As Integer
        Public hWnd As Integer
        Public uId As Integer
        Public uFlags As Integer
        Public uCallBackMessage As Integer
        Public hIcon As Integer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=64)> <VBFixedString(64)> Public szTip() As Char
    End Structure

    ''' <summary>
    ''' Layout of the spooler's level-1 document info, used with StartDocPrinter level 1; all three
    ''' strings are marshalled as wide-character pointers.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)>
    Public Structure DOCINFOW
        <MarshalAs(UnmanagedType.LPWStr)> Public pDocName As String
        <MarshalAs(UnmanagedType.LPWStr)> Public pOutputFile As String
        <MarshalAs(UnmanagedType.LPWStr)> Public pDataType As String
    End Structure

    Private Structure DOC_INFO_1
        Dim pDocName As String
        Dim pOutputFile As String
        Dim pDatatype As String
    End Structure

    Public Structure Stock_PART
        Public SIZE As Single
        Public Qty As Integer
    End Structure
    ''' <summary>
    ''' Passed to OpenPrinter; only DesiredAccess is filled in, while the datatype and device mode
    ''' are left empty.
    ''' </summary>
    Public Structure PRINTER_DEFAULTS
        Dim pDatatype As String
        Dim pDevMode As Integer
        Dim DesiredAccess As Integer
    End Structure
    ''' <summary>
    ''' Builds one fence label in an EPL-style printer language: order and part names, left and
    ''' right end-cut drawings with angles, a length, a type and height line, and a barcode of the
    ''' bin suffix. The label is then sent to the printer named TPS1.
    ''' </summary>
    Public Sub PrintMiterLabel(ByVal OrderName As String, ByVal PartName As String, ByVal BlockLen As String, ByVal BinCode As String, ByVal Remarkstr As String)

        'PRINT module to print miter labels

        Dim BinSuffix As String
        Dim bnum As Integer, bul As Integer, blr As Integer, Op As Integer
        Dim BeveledMit As String
        Dim PrtStr As String, Ln As Single
        Dim Buf As String, ml As Single
        Dim HeightStr As String
        Dim UL As Single, LR As Single, Angle2 As Single

        ' The bin suffix is everything after the first underscore, so "A12_7" gives bnum 4 and
        ' Right(…, 5 - 4) = "7". A code with no underscore prints "0".
        bnum = InStr(1, BinCode, "_")
        If bnum <> 0 Then
            BinSuffix = Right(BinCode, Len(BinCode) - bnum)
        Else
            BinSuffix = "0"
        End If

        Ln = Val(BlockLen)

        ' Remark fields 11 to 14 hold the unit deduction, the two end angles and the cut type. Op
        ' only carries the field index into TEXTRACT with the "^" delimiter.
        Op = 11
        UL = Val(TEXTRACT(Remarkstr, CShort(Op), "^"))
        Op = 12
        LR = Val(TEXTRACT(Remarkstr, CShort(Op), "^"))
        Op = 13
        Angle2 = Val(TEXTRACT(Remarkstr, CShort(Op), "^"))
        Op = 14
        BeveledMit = UCase(TEXTRACT(Remarkstr, CShort(Op), "^"))

        ' Converts a stored angle to a printed one as |90 - value| and then clamps it. Field 45
        ' gives 45; field 0 gives 90, which draws a square end; field 60 gives 30, which is raised
        ' to 45; field 90 gives 0, which also becomes 45. Values between 44 and 45 pass through
        ' unchanged.
        LR = System.Math.Abs(System.Math.Round(90 - LR, 3))
        If LR < 44 Then LR = 45
        If LR > 136 Then LR = 135

        Angle2 = System.Math.Abs(System.Math.Round(90 - Angle2, 3))
        If Angle2 < 44 Then Angle2 = 45
        If Angle2 > 136 Then Angle2 = 135

        ' Text comparison ignores case. Any type containing BEVEL takes its height from field 15,
        ' and all others use field 8.
        If InStr(1, BeveledMit, "BEVEL", CompareMethod.Text) Then
            Op = 15
            HeightStr = TEXTRACT(Remarkstr, CShort(Op), "^")
        Else
            Op = 8
            HeightStr = TEXTRACT(Remarkstr, CShort(Op), "^")
        End If

        ' N clears the image buffer. The next lines set label length and gap, label width, print
        ' density and direction before anything is drawn.
        PrtStr = "N" & vbCrLf
        PrtStr = PrtStr & "Q200,28" & vbCrLf
        PrtStr = PrtStr & "q800" & vbCrLf
        PrtStr = PrtStr & "D9" & vbCrLf
        PrtStr = PrtStr & "ZB" & vbCrLf

        PrtStr = PrtStr & "A50,160,0,3,1,1,N," & Chr(34) & EplText(OrderName) & Chr(34) & vbCrLf
        PrtStr = PrtStr & "A500,160,0,3,1,1,N," & Chr(34) & EplText(PartName) & Chr(34) & vbCrLf

        ' The left end is drawn from LR. An angled end draws a slanted line plus a short top line
        ' and prints the angle, and each angled end subtracts UL from the length once. For
        ' example, length 100 with UL 2, one angled end and one square end prints 98.
        If LR < 90 Then
            Ln = Ln - UL
            PrtStr = PrtStr & "LS150,20,10,40,130" & vbCrLf
            PrtStr = PrtStr & "LS155,10,10,325,10" & vbCrLf
            Buf = Format(LR, "#0.0")
            PrtStr = PrtStr & "A40,20,0,3,1,1,N," & Chr(34) & Buf & Chr(34) & vbCrLf
        End If
        If LR > 90 Then
            Ln = Ln - UL
            PrtStr = PrtStr & "LS50,20,10,140,130" & vbCrLf
            PrtStr = PrtStr & "LS50,10,10,325,10" & vbCrLf
            Buf = Format(LR, "#0.0")
            PrtStr = PrtStr & "A40,120,0,3,1,1,N," & Chr(34) & Buf & Chr(34) & vbCrLf
        End If
        ' A square left end draws a vertical line with no angle text and leaves the length
        ' unchanged.
        If LR = 90 Then
            PrtStr = PrtStr & "LS100,20,10,100,130" & vbCrLf
            PrtStr = PrtStr & "LS100,10,10,325,10" & vbCrLf
        End If

        ' The right end mirrors the left-end logic using Angle2, so two angled ends take 2 × UL
        ' off the printed length.
        If Angle2 < 90 Then
            Ln = Ln - UL
            PrtStr = PrtStr & "LS760,20,10,650,130" & vbCrLf
            PrtStr = PrtStr & "LS765,10,10,475,10" & vbCrLf
            Buf = Format(Angle2, "#0.0")
            PrtStr = PrtStr & "A720,120,0,3,1,1,N," & Chr(34) & Buf & Chr(34) & vbCrLf
        End If
        If Angle2 > 90 Then
            Ln = Ln - UL
            PrtStr = PrtStr & "LS650,20,10,760,130" & vbCrLf
            PrtStr = PrtStr & "LS657,10,10,475,10" & vbCrLf
            Buf = Format(Angle2, "#0.0")
            PrtStr = PrtStr & "A720,20,0,3,1,1,N," & Chr(34) & Buf & Chr(34) & vbCrLf
        End If
        If Angle2 = 90 Then
            PrtStr = PrtStr & "LS700,20,10,700,130" & vbCrLf
            PrtStr = PrtStr & "LS700,10,10,475,10" & vbCrLf
        End If

        Buf = "FENCE"
        PrtStr = PrtStr & "A370,5,0,3,1,1,N," & Chr(34) & Buf & Chr(34) & vbCrLf

        ' The adjusted length is formatted with the shared UoMformat pattern and printed in a
        ' larger, doubled-size font.
        Buf = Format(Ln, UoMformat)
        PrtStr = PrtStr & "A155,32,0,2,2,2,N," & Chr(34) & Buf & Chr(34) & vbCrLf
        PrtStr = PrtStr & "A350,32,0,4,1,1,N," & Chr(34) & EplText(BeveledMit & " - HEIGHT: " & HeightStr) & Chr(34) & vbCrLf

        ' Prints the bin suffix as a barcode with its text underneath, then P1 prints one copy.
        PrtStr = PrtStr & "B160,75,0,3,3,5,50,B," & Chr(34) & EplText(BinSuffix) & Chr(34) & vbCrLf
        PrtStr = PrtStr & "P1" & vbCrLf

        SendStringToPrinter("TPS1", PrtStr)
    End Sub

    ''' <summary>
    ''' Sends a string through the Declare-style spooler calls: open the printer, start a document
    ''' and a page, write, end the page and document, then close. The printer name is fixed as TPS1.
    ''' </summary>
    Public Sub WriteToPrntr(ByRef Prntstr As String, ByRef JobName As String, ByRef PrinterPort As String)
        On Error GoTo errtrap
        'Purpose: Write the print data to the printer port
        Dim lpjobname As String
        Dim retval As Integer
        Dim copied As Integer
        Dim PRINTHANDLE As Integer
        Dim i As Integer
        Dim options(0 To 5) As Byte
        Dim d As DOCINFOW
        Dim N As String = ""
        Dim prndeflts As PRINTER_DEFAULTS

        ' User access is enough to submit a job; the datatype and device mode are left to the
        ' printer's defaults.
        prndeflts.DesiredAccess = PRINTER_ACCESS_USER
        prndeflts.pDatatype = Nothing
        prndeflts.pDevMode = 0

        d.pDocName = JobName
        d.pDataType = Nothing
        d.pOutputFile = Nothing

        lpjobname = "TPS1"
        ' A zero return means the printer could not be opened. The user is told, and no job is
        ' started.
        retval = OpenPrinter(lpjobname, PRINTHANDLE, prndeflts)
        If retval = 0 Then
            MsgBox("Cannot open printer " & lpjobname)
        Else
            ' The calls run in strict nesting order, each start paired with its end, and the
            ' handle is closed last.
            i = StartDocPrinter(New IntPtr(PRINTHANDLE), 1, d)
            retval = StartPagePrinter(PRINTHANDLE)
            retval = WritePrinter(PRINTHANDLE, Prntstr, Len(Prntstr), copied)
            retval = EndPagePrinter(PRINTHANDLE)
            retval = EndDocPrinter(PRINTHANDLE)
            retval = ClosePrinter(PRINTHANDLE)
        End If
        Exit Sub
' Any runtime error in the sequence is reported through SafelyDisplayError, and the sub exits.
errtrap:
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume
    End Sub
    ''' <summary>
    ''' Converts the string to ANSI bytes in unmanaged memory and hands them to SendBytesToPrinter.
    ''' The character count is passed as the byte count, which matches only while every character
    ''' becomes one ANSI byte.
    ''' </summary>
    Sub SendStringToPrinter(ByVal szPrinterName As String, ByVal szString As String)
        On Error GoTo errtrap

        Dim nLen As Integer
        Dim pBytes As IntPtr
        nLen = szString.Length
        ' Buffer allocated here must be released with FreeCoTaskMem after the send, whether or not
        ' the send succeeded.
        pBytes = Marshal.StringToCoTaskMemAnsi(szString)
        If Not SendBytesToPrinter(szPrinterName, pBytes, nLen) Then
            SafelyDisplayError("Cannot print to printer " & szPrinterName, "")
        End If
        Marshal.FreeCoTaskMem(pBytes)
        Exit Sub
errtrap:
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume
    End Sub

    ''' <summary>
    ''' Returns True only when WritePrinter reports success. Each stage runs only if the one before
    ''' it succeeded, so every opened document, page and handle is closed in reverse order even when
    ''' a later stage fails.
    ''' </summary>
    Function SendBytesToPrinter(ByVal szPrinterName As String, ByVal pBytes As IntPtr, ByVal dwCount As Integer) As Boolean
        Dim Lerror As Integer
        Dim hPrinter As IntPtr
        Dim di As DOCINFOW
        Dim dwWritten As Integer
        Dim bSuccess As Boolean
        Dim pd As PRINTER_DEFAULTS

        pd.DesiredAccess = PRINTER_ACCESS_USER
        pd.pDatatype = Nothing
        pd.pDevMode = 0

        di.pDocName = "RhinoFab Label"
        ' The RAW datatype makes the spooler pass the bytes to the device unchanged, so
        ' printer-language commands reach the printer as written.
        di.pDataType = "RAW"

        bSuccess = False
        If (OpenPrinter(szPrinterName, hPrinter, pd) <> 0) Then
            If (StartDocPrinter(hPrinter, 1, di) <> 0) Then
                If (StartPagePrinter(hPrinter)) Then
                    bSuccess = WritePrinter(hPrinter, pBytes, dwCount, dwWritten)
                    EndPagePrinter(hPrinter)
                End If
                EndDocPrinter(hPrinter)
            End If
            ClosePrinter(hPrinter)
        End If
        ' The Win32 error is captured on any failure, including a failure before WritePrinter is
        ' reached, and kept in a local.
        If (bSuccess = False) Then
            Lerror = Marshal.GetLastWin32Error()
        End If
        SendBytesToPrinter = bSuccess
    End Function

    ''' <summary>
    ''' Switches off every roller, clamp and tension-roller output in one pass. The hardware is
    ''' never touched in Demo or NOTCHER mode.
    ''' </summary>
    Public Sub AllClampsOff()
        'implements the turnoff control byte
        'From the TPD
        If Demo Or NOTCHER Then Exit Sub

        YASKAWA.TurnOffOutput(YASKAWA.ROLL_S_OUT)
        YASKAWA.TurnOffOutput(YASKAWA.ROLL_S_IN)
        YASKAWA.TurnOffOutput(YASKAWA.ROLL_F_OUT)
        YASKAWA.TurnOffOutput(YASKAWA.ROLL_F_IN)
        YASKAWA.TurnOffOutput(YASKAWA.CLAMP_F_IN)
        YASKAWA.TurnOffOutput(YASKAWA.CLAMP_F_OUT)
        YASKAWA.TurnOffOutput(YASKAWA.CLAMP_SAW)
        YASKAWA.TurnOffOutput(YASKAWA.CLAMP_SAW_IN)
        YASKAWA.TurnOffOutput(YASKAWA.CLAMP_SAW_OUT)
        YASKAWA.TurnOffOutput(YASKAWA.TENSION_ROLLER_IN)
        YASKAWA.TurnOffOutput(YASKAWA.TENSION_ROLLER_OUT)

    End Sub

    ''' <summary>
    ''' Affects only the roller and tension-roller outputs; the vertical clamps keep their state.
    ''' </summary>
    Public Sub HorizontalClampsOff()
        'implements the turnoff control byte
        'From the TPD
        If Demo Or NOTCHER Then Exit Sub

        YASKAWA.TurnOffOutput(YASKAWA.TENSION_ROLLER_IN)
        YASKAWA.TurnOffOutput(YASKAWA.ROLL_S_OUT)
        YASKAWA.TurnOffOutput(YASKAWA.ROLL_S_IN)
        YASKAWA.TurnOffOutput(YASKAWA.ROLL_F_OUT)
        YASKAWA.TurnOffOutput(YASKAWA.ROLL_F_IN)
        YASKAWA.TurnOffOutput(YASKAWA.TENSION_ROLLER_OUT)

    End Sub

    ''' <summary>
    ''' Energises the same six outputs that HorizontalClampsOff releases, in the same order.
    ''' </summary>
    Public Sub HorizontalClampsOn()
        'implements the turnon control byte
        'From the TPD
        If Demo Or NOTCHER Then Exit Sub

        YASKAWA.TurnOnOutput(YASKAWA.TENSION_ROLLER_IN)
        YASKAWA.TurnOnOutput(YASKAWA.ROLL_S_OUT)
        YASKAWA.TurnOnOutput(YASKAWA.ROLL_S_IN)
        YASKAWA.TurnOnOutput(YASKAWA.ROLL_F_OUT)
        YASKAWA.TurnOnOutput(YASKAWA.ROLL_F_IN)
        YASKAWA.TurnOnOutput(YASKAWA.TENSION_ROLLER_OUT)

    End Sub

    ''' <summary>
    ''' Turns on the four side clamps first and the saw clamp last, then waits a quarter second so
    ''' the clamps have time to act before the caller continues.
    ''' </summary>
    Public Sub VerticalClampsOn()
        'implements the turnon control byte

        If Demo Or NOTCHER Then Exit Sub

        YASKAWA.TurnOnOutput(YASKAWA.CLAMP_SAW_IN)
        YASKAWA.TurnOnOutput(YASKAWA.CLAMP_SAW_OUT)
        YASKAWA.TurnOnOutput(YASKAWA.CLAMP_F_OUT)
        YASKAWA.TurnOnOutput(YASKAWA.CLAMP_F_IN)

        YASKAWA.TurnOnOutput(YASKAWA.CLAMP_SAW)
        TPSUTIL.Wait(0.25)


    End Sub

    ''' <summary>
    ''' Releases in the same order as VerticalClampsOn and uses the same quarter-second wait.
    ''' </summary>
    Public Sub VerticalClampsOff()
        'implements the turnoff control byte

        If Demo Or NOTCHER Then Exit Sub

        YASKAWA.TurnOffOutput(YASKAWA.CLAMP_SAW_IN)
        YASKAWA.TurnOffOutput(YASKAWA.CLAMP_SAW_OUT)
        YASKAWA.TurnOffOutput(YASKAWA.CLAMP_F_OUT)
        YASKAWA.TurnOffOutput(YASKAWA.CLAMP_F_IN)


        YASKAWA.TurnOffOutput(YASKAWA.CLAMP_SAW)
        TPSUTIL.Wait(0.25)

    End Sub

    Public Sub ConveyorOFF()
        'implements the turnoff control byte
        If Demo Or NOTCHER Then Exit Sub

        YASKAWA.TurnOffOutput(YASKAWA.CONV_LIFT)

    End Sub

    ''' <summary>
    ''' The one-second wait after raising the conveyor lift gives it time to move before the next
    ''' step.
    ''' </summary>
    Public Sub ConveyorOn()
        'implements the turnon control byte
        If Demo Or NOTCHER Then Exit Sub

        YASKAWA.TurnOnOutput(YASKAWA.CONV_LIFT)
        TPSUTIL.Wait(1.0)

    End Sub
    'Description    Saw indicators
    'Inputs         none
    'Returns        saw_down
    Public Function SAW_IS_DOWN() As Boolean

        ' In Demo or NOTCHER mode this returns False without reading inputs.
        If Demo Or NOTCHER Then Exit Function

        SAW_IS_DOWN = False
        ' Refreshes the shared Input_Array first, so the flag read reflects the current input
        ' state.
        YASKAWA.Read_Inputs()
        SAW_IS_DOWN = Input_Array(YASKAWA.SAW_DOWN)

    End Function

    'Description    Is the Saw motor running
    'Inputs         none
    'Returns        motor of saw is running !!!! actually saw is turning
    Public Function SAW_MOTOR_IS_ON() As Boolean

        ' Treats the saw as running only when its velocity reads at least Saw_Hertz - 1. With
        ' Saw_Hertz 60, a reading of 58.5 triggers one re-read after 0.1 s, and a second low
        ' reading returns False; one dip below the threshold is not enough.
        If Demo Or NOTCHER Then Exit Function

        SAW_MOTOR_IS_ON = False
        If YASKAWA.YasReadVelocity(YASKAWA.SAW_MOTOR) < Saw_Hertz - 1 Then
            TPSUTIL.Wait(0.1)
            If YASKAWA.YasReadVelocity(YASKAWA.SAW_MOTOR) < Saw_Hertz - 1 Then Exit Function
        End If

        SAW_MOTOR_IS_ON = True

    End Function

    ' CHECK IF SAW IS HIGH
    ' ------------------------------------------------------------------
    Public Function SAW_IS_HIGH() As Boolean
        ' Refreshes inputs and returns the saw-up flag. The SMStop call that follows has no effect
        ' on the returned value.
        If Demo Or NOTCHER Then Exit Function

        SAW_IS_HIGH = False
        YASKAWA.Read_Inputs()
        SAW_IS_HIGH = Input_Array(YASKAWA.SAW_UP)

        If YASKAWA.SMStop(0, False) Then
        Else
        End If

    End Function
    Public Function SAW_IS_MID() As Boolean

        ' Same pattern as SAW_IS_HIGH, using the mid-position input.
        If Demo Or NOTCHER Then Exit Function

        SAW_IS_MID = False
        YASKAWA.Read_Inputs()
        SAW_IS_MID = Input_Array(YASKAWA.SAW_MID)

        If YASKAWA.SMStop(0, False) Then
        Else
        End If

    End Function
    Public Function SAW_IS_LOW() As Boolean

        ' Same pattern as SAW_IS_HIGH, using the low-position input.
        If Demo Or NOTCHER Then Exit Function

        SAW_IS_LOW = False
        YASKAWA.Read_Inputs()
        SAW_IS_LOW = Input_Array(YASKAWA.SAW_LOW)

        If YASKAWA.SMStop(0, False) Then
        Else
        End If

    End Function

    ''' <summary>
    ''' Machines without drills have no fabrication entry eye, so the saw entry eye is read in its
    ''' place.
    ''' </summary>
    Public Function FabEyeIN() As Boolean

        If Not bHasDrills Then Return SawEyeIN()

        FabEyeIN = False
        YASKAWA.Read_Inputs()
        FabEyeIN = Input_Array(YASKAWA.EYE_FAB_IN)

    End Function

    ''' <summary>
    ''' The eye functions below have no Demo or NOTCHER guard and always refresh and read the real
    ''' inputs.
    ''' </summary>
    Public Function FabEyeOUT() As Boolean

        FabEyeOUT = False
        YASKAWA.Read_Inputs()
        FabEyeOUT = Input_Array(YASKAWA.EYE_FAB_OUT)

    End Function

    Public Function SawEyeIN() As Boolean

        SawEyeIN = False
        YASKAWA.Read_Inputs()
        SawEyeIN = Input_Array(YASKAWA.EYE_SAW_IN)

    End Function

    Public Function SawEyeOUT() As Boolean

        SawEyeOUT = False
        YASKAWA.Read_Inputs()
        SawEyeOUT = Input_Array(YASKAWA.EYE_SAW_OUT)

    End Function

    ''' <summary>
    ''' Maps an axis motor code, or a drill code itself, to the drill for that head. Any other value
    ''' returns 0, so callers can test for 0 to detect an unknown motor.
    ''' </summary>
    Function GetDrillMotor(ByVal MotorInput As Integer) As Integer
        'returns the drill for the given motor

        GetDrillMotor = 0
        Select Case MotorInput
            Case YASKAWA.mTX, YASKAWA.mTY, YASKAWA.mTZ, YASKAWA.DRILL_TOP
                GetDrillMotor = YASKAWA.DRILL_TOP

            Case YASKAWA.mFX, YASKAWA.mFY, YASKAWA.mFZ, YASKAWA.DRILL_FNT
                GetDrillMotor = YASKAWA.DRILL_FNT

            Case YASKAWA.mBX, YASKAWA.mBY, YASKAWA.mBZ, YASKAWA.DRILL_BTM
                GetDrillMotor = YASKAWA.DRILL_BTM

            Case YASKAWA.mBackX, YASKAWA.mBackY, YASKAWA.mBackZ, YASKAWA.DRILL_BACK
                GetDrillMotor = YASKAWA.DRILL_BACK

            Case Else
        End Select

    End Function
    ''' <summary>
    ''' Drills 1 to 3 are always switched off. Drill 4 is switched off only when RhinoVersion is
    ''' RV.v1400.
    ''' </summary>
    Public Sub AllDrillsOff()
        'stops all x, y, z drills from the PLC only
        'drill state is not changed
        If Demo Or NOTCHER Then Exit Sub

        YASKAWA.Drill_OFF(1)
        YASKAWA.Drill_OFF(2)
        YASKAWA.Drill_OFF(3)
        If RhinoVersion = RV.v1400 Then YASKAWA.Drill_OFF(4)

    End Sub

    Function check_oil() As Boolean

        ' Demo and NOTCHER modes report the oil level as not low.
        If Demo Or NOTCHER Then Exit Function

        check_oil = False ' If we don't fail on NULL then consider it to not be LOW
        YASKAWA.Read_Inputs()
        check_oil = Input_Array(YASKAWA.OIL_LOW)


    End Function
    ''' <summary>
    ''' Switches all four dust outputs together; DustOff releases the same set.
    ''' </summary>
    Public Sub DustOn()

        If Demo Or NOTCHER Then Exit Sub

        YASKAWA.TurnOnOutput(YASKAWA.DUST)
        YASKAWA.TurnOnOutput(YASKAWA.DUST_FAB)
        YASKAWA.TurnOnOutput(YASKAWA.DUST_MITER)
        YASKAWA.TurnOnOutput(YASKAWA.DUST_BEVEL)

    End Sub

    Public Sub DustOff()

        If Demo Or NOTCHER Then Exit Sub

        YASKAWA.TurnOffOutput(YASKAWA.DUST)
        YASKAWA.TurnOffOutput(YASKAWA.DUST_FAB)
        YASKAWA.TurnOffOutput(YASKAWA.DUST_MITER)
        YASKAWA.TurnOffOutput(YASKAWA.DUST_BEVEL)

    End Sub

    ''' <summary>
    ''' Stores the pulse interval in seconds for one oiler. PulsePM is clamped to 1–200, and the
    ''' interval is 60 / PulsePM rounded through a "#.###" string. For example, 7 gives 8.571 and
    ''' 200 gives 0.3. An unknown oiler code changes nothing.
    ''' </summary>
    Public Sub OilPulseSetInterval(ByVal Oiler As Integer, ByVal PulsePM As Integer)

        If Demo Or NOTCHER Then Exit Sub

        If PulsePM > 200 Then PulsePM = 200
        If PulsePM <= 0 Then
            PulsePM = 1
        End If

        If bPulseOil Then

        End If

        Select Case Oiler

            Case YASKAWA.OIL_TOP
                TopOilInterval = CSng((60 / PulsePM).ToString("#.###"))

            Case YASKAWA.OIL_FNT
                FrontOilInterval = CSng((60 / PulsePM).ToString("#.###"))

            Case YASKAWA.OIL_BTM
                BottomOilInterval = CSng((60 / PulsePM).ToString("#.###"))

            Case YASKAWA.OIL_BACK
                BackOilInterval = CSng((60 / PulsePM).ToString("#.###"))

        End Select

    End Sub

    ''' <summary>
    ''' Does nothing when RhinoVersion is RV.v545. Otherwise it switches off whichever output code
    ''' is passed in.
    ''' </summary>
    Public Sub OilPulseOff(ByVal Oiler As Integer)
        'This will not turn Off the Back Oiler for Rhino 5.45

        If Demo Or NOTCHER Then Exit Sub

        If RhinoVersion = RV.v545 Then Exit Sub 'Can't turn Off the 5.45 Back Oiler

        YASKAWA.TurnOffOutput(Oiler)

    End Sub

    ''' <summary>
    ''' The whole routine is skipped for RV.v545. An OIL_BACK value of -1 means there is no back
    ''' oiler output to switch.
    ''' </summary>
    Public Sub StopAllOilers()

        If Demo Or NOTCHER Then Exit Sub

        If RhinoVersion = RV.v545 Then Exit Sub 'Can't turn Off the 5.45 Back Oiler

        YASKAWA.TurnOffOutput(YASKAWA.OIL_TOP)
        YASKAWA.TurnOffOutput(YASKAWA.OIL_FNT)
        YASKAWA.TurnOffOutput(YASKAWA.OIL_BTM)
        If YASKAWA.OIL_BACK <> -1 Then YASKAWA.TurnOffOutput(YASKAWA.OIL_BACK)

    End Sub

    ''' <summary>
    ''' Sends one 0.125-second pulse, and only when pulsing is enabled through bPulseOil. The front,
    ''' bottom and back pulse routines follow the same pattern.
    ''' </summary>
    Public Sub PulseTopOil()

        If Demo Or NOTCHER Then Exit Sub

        If RhinoVersion = RV.v545 Then Exit Sub
        If Not bPulseOil Then Exit Sub
        YASKAWA.TurnOnOutput(YASKAWA.OIL_TOP)
        TPSUTIL.Wait(0.125)
        YASKAWA.TurnOffOutput(YASKAWA.OIL_TOP)

    End Sub

    Public Sub PulseFrontOil()

        If Demo Or NOTCHER Then Exit Sub

        If RhinoVersion = RV.v545 Then Exit Sub
        If Not bPulseOil Then Exit Sub
        YASKAWA.TurnOnOutput(YASKAWA.OIL_FNT)
        TPSUTIL.Wait(0.125)
        YASKAWA.TurnOffOutput(YASKAWA.OIL_FNT)

    End Sub

    Public Sub PulseBottomOIl()

        If Demo Or NOTCHER Then Exit Sub

        If RhinoVersion = RV.v545 Then Exit Sub
        If Not bPulseOil Then Exit Sub
        YASKAWA.TurnOnOutput(YASKAWA.OIL_BTM)
        TPSUTIL.Wait(0.125)
        YASKAWA.TurnOffOutput(YASKAWA.OIL_BTM)

    End Sub

    ''' <summary>
    ''' Checks the version before the Demo or NOTCHER flags. Either check makes the routine exit, so
    ''' the order does not change the result.
    ''' </summary>
    Public Sub PulseBackOil()
        If RhinoVersion = RV.v545 Then Exit Sub

        If Demo Or NOTCHER Then Exit Sub

        If Not bPulseOil Then Exit Sub
        YASKAWA.TurnOnOutput(YASKAWA.OIL_BACK)
        TPSUTIL.Wait(0.125)
        YASKAWA.TurnOffOutput(YASKAWA.OIL_BACK)

    End Sub
End Module
