' Shared helpers for a WinForms program. The module holds module-wide state and Win32 constants,
' converts lengths between decimal and inch-fraction text, and counts and extracts delimited
' fields from strings. It also waits while keeping the UI pumping, and shows the frmOPTMSG message
' form in several button layouts. Each frmOPTMSG helper first discards any existing instance, so
' every call configures a fresh form through My.Forms; the Boolean ones read the shared
' ReturnKeyStr after the modal form closes. Every routine with a body traps errors with On Error
' and passes the description to SafelyDisplayError, leaving any unassigned result at its default.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

Partial Module TPSUTIL

    Public icount As Integer

    Public MBstate As String
    Public W1 As String

    Public rc9 As Double
    Public TPORT As Short

    Public II As Short
    Public GRAPH_DATA As String
    Public C7 As String
    Public C8 As String
    Public c9 As String
    Public K1 As Short
    Public K2 As Short
    Public K3 As Short
    Public CTEMP As Short
    Public TANSWER As String
    Public C6 As Object
    Public SPEED_COUNTER As Short
    Public stop_watch As Stopwatch
    Public mark As String
    Public OLD_POSx As Object
    Public Number_of_lites As Short
    Public Position1 As Single
    Public Number_of_notches As Short
    Public Equal_spacing As Short

    Public Window_width As Single
    Public Window_height As Single
    Public Window_Name As String

    Public Old_POSITION1 As Single
    Public TEMP_POSITION As Integer
    Public OLD_POSITION As Single
    Public OLD_STATUS As Integer
    Public POS_ERROR As Short
    Public iii As Short
    Public weld_length As Single
    Public Notch_spacing As Single
    Public Notch_angle As Single
    Public msg As String
    Public Msg_title As String
    Public Shift As Short
    Public Scale_factor_x As Single
    Public Scale_factor_y As Single
    Public Max_x As Single
    Public Max_y As Single
    Public Button As Short
    Public MIN_X_TWIP As Single
    Public MAX_X_TWIP As Single
    Public MIN_Y_TWIP As Single
    Public MAX_Y_TWIP As Single

    Public Const SW_HIDE As Short = 0
    Public Const SW_SHOW As Short = 5

    ''' <summary>
    ''' GWL_EXSTYLE selects the extended-style slot for GetWindowLong/SetWindowLong; or-ing in
    ''' WS_EX_TOOLWINDOW gives a window that stays off the taskbar.
    ''' </summary>
    Public Const GWL_EXSTYLE As Short = (-20)

    Public Const WS_EX_TOOLWINDOW As Integer = &H80

    ' The ExitWindows API can be used to log off, shutdown,
    ' reboot, or force these actions. Only one constant form
    ' the below mentioned constants can be used when calling
    ' ExitWindows. This API requires Windows 95 or greater.
    Public Const EWX_LOGOFF As Short = 0
    Public Const EWX_SHUTDOWN As Short = 1
    Public Const EWX_REBOOT As Short = 2
    Public Const EWX_FORCE As Short = 4

    ''' <summary>
    ''' These colour codes are consecutive indices from 1 to 14, not RGB or Color values.
    ''' </summary>
    Public Const WHITE As Integer = 1
    Public Const MAGENTA As Integer = 2
    Public Const CYAN As Integer = 3
    Public Const RED As Integer = 4
    Public Const BLUE As Integer = 5
    Public Const GREY As Integer = 6
    Public Const YELLOW As Integer = 7
    Public Const BROWN As Integer = 8
    Public Const HIGH_WHITE As Integer = 9
    Public Const BLACK As Integer = 10
    Public Const GREEN As Integer = 11
    Public Const LT_RED As Integer = 12
    Public Const LT_GREEN As Integer = 13
    Public Const LT_BLUE As Integer = 14

    ''' <summary>
    ''' FO_ values pick the operation for the shell's SHFileOperation, while each FOF_ value is a
    ''' single bit, so several are combined with Or, e.g. FOF_SILENT Or FOF_NOCONFIRMATION = 20.
    ''' </summary>
    Public Const FO_MOVE As Integer = 1
    Public Const FO_COPY As Integer = 2
    Public Const FO_DELETE As Integer = 3
    Public Const FO_RENAME As Integer = 4
    Public Const FOF_MULTIDESTFILES As Integer = 1
    Public Const FOF_CONFIRMMOUSE As Integer = 2
    Public Const FOF_SILENT As Integer = 4
    Public Const FOF_RENAMEONCOLLISION As Integer = 8
    Public Const FOF_NOCONFIRMATION As Integer = 16
    Public Const FOF_WANTMAPPINGHANDLE As Integer = 32
    Public Const FOF_ALLOWUNDO As Integer = 64
    Public Const FOF_FILESONLY As Integer = 128
    Public Const FOF_SIMPLEPROGRESS As Integer = 256
    Public Const FOF_NOCONFIRMMKDIR As Integer = 512

    Public VerBuf() As Byte

    Public Const VS_VERSION_INFO As Short = 1
    Public Const VS_USER_DEFINED As Short = 100
    Public Const VS_FFI_SIGNATURE As Integer = &HFEEF04BD
    Public Const VS_FFI_STRUCVERSION As Integer = 65536
    Public Const VS_FFI_FILEFLAGSMASK As Integer = 63
    Public Const VS_FF_DEBUG As Integer = 1
    Public Const VS_FF_PRERELEASE As Integer = 2
    Public Const VS_FF_PATCHED As Integer = 4
    Public Const VS_FF_PRIVATEBUILD As Integer = 8
    Public Const VS_FF_INFOINFERRED As Integer = 16
    Public Const VS_FF_SPECIALBUILD As Integer = 32
    Public Const VOS_UNKNOWN As Integer = 0
    Public Const VOS_DOS As Integer = 65536
    Public Const VOS_OS216 As Integer = 131072
    Public Const VOS_OS232 As Integer = 196608
    Public Const VOS_NT As Integer = 262144
    Public Const VOS__BASE As Integer = 0
    Public Const VOS__WINDOWS16 As Integer = 1
    Public Const VOS__PM16 As Integer = 2
    Public Const VOS__PM32 As Integer = 3
    Public Const VOS__WINDOWS32 As Integer = 4
    ''' <summary>
    ''' Combined VOS_ values pack the operating system into the high word and the windowing layer
    ''' into the low word: VOS_NT (262144) plus VOS__WINDOWS32 (4) gives VOS_NT_WINDOWS32 = 262148.
    ''' </summary>
    Public Const VOS_DOS_WINDOWS16 As Integer = 65537
    Public Const VOS_DOS_WINDOWS32 As Integer = 65540
    Public Const VOS_OS216_PM16 As Integer = 131074
    Public Const VOS_OS232_PM32 As Integer = 196611
    Public Const VOS_NT_WINDOWS32 As Integer = 262148
    Public Const VFT_UNKNOWN As Integer = 0
    Public Const VFT_APP As Integer = 1
    Public Const VFT_DLL As Integer = 2
    Public Const VFT_DRV As Integer = 3
    Public Const VFT_FONT As Integer = 4
    Public Const VFT_VXD As Integer = 5
    Public Const VFT_STATIC_LIB As Integer = 7
    Public Const VFT2_UNKNOWN As Integer = 0
    Public Const VFT2_DRV_PRINTER As Integer = 1
    Public Const VFT2_DRV_KEYBOARD As Integer = 2
    Public Const VFT2_DRV_LANGUAGE As Integer = 3
    Public Const VFT2_DRV_DISPLAY As Integer = 4
    Public Const VFT2_DRV_MOUSE As Integer = 5
    Public Const VFT2_DRV_NETWORK As Integer = 6
    Public Const VFT2_DRV_SYSTEM As Integer = 7
    Public Const VFT2_DRV_INSTALLABLE As Integer = 8
    Public Const VFT2_DRV_SOUND As Integer = 9
    Public Const VFT2_DRV_COMM As Integer = 10
    Public Const VFT2_DRV_INPUTMETHOD As Integer = 11
    Public Const VFT2_FONT_RASTER As Integer = 1
    Public Const VFT2_FONT_VECTOR As Integer = 2
    Public Const VFT2_FONT_TRUETYPE As Integer = 3
    Public Const VFFF_ISSHAREDFILE As Integer = 1
    Public Const VFF_CURNEDEST As Integer = 1
    Public Const VFF_FILEINUSE As Integer = 2
    Public Const VFF_BUFFTOOSMALL As Integer = 4
    Public Const VIFF_FORCEINSTALL As Integer = 1
    Public Const VIFF_DONTDELETEOLD As Integer = 2
    ''' <summary>
    ''' VIF_ results are single bits from 1 to 262144, so one returned value can report several
    ''' conditions at once.
    ''' </summary>
    Public Const VIF_TEMPFILE As Integer = 1
    Public Const VIF_MISMATCH As Integer = 2
    Public Const VIF_SRCOLD As Integer = 4
    Public Const VIF_DIFFLANG As Integer = 8
    Public Const VIF_DIFFCODEPG As Integer = 16
    Public Const VIF_DIFFTYPE As Integer = 32
    Public Const VIF_WRITEPROT As Integer = 64
    Public Const VIF_FILEINUSE As Integer = 128
    Public Const VIF_OUTOFSPACE As Integer = 256
    Public Const VIF_ACCESSVIOLATION As Integer = 512
    Public Const VIF_SHARINGVIOLATION As Integer = 1024
    Public Const VIF_CANNOTCREATE As Integer = 2048
    Public Const VIF_CANNOTDELETE As Integer = 4096
    Public Const VIF_CANNOTRENAME As Integer = 8192
    Public Const VIF_CANNOTDELETECUR As Integer = 16384
    Public Const VIF_OUTOFMEMORY As Integer = 32768
    Public Const VIF_CANNOTREADSRC As Integer = 65536
    Public Const VIF_CANNOTREADDST As Integer = 131072
    Public Const VIF_BUFFTOOSMALL As Integer = 262144

    Public Const SWP_HIDEWINDOW As Integer = &H80
    Public Const SWP_SHOWWINDOW As Integer = &H40
    Public Const WM_QUIT As Integer = &H12
    Const SPI_SCREENSAVERRUNNING As Short = 97
    Private Const HH_DISPLAY_TOPIC As Integer = &H0
    Private Const HH_HELP_CONTEXT As Integer = &HF
    Private Const HH_CLOSE_ALL As Integer = &H12

    Public UserLanguage As String

    ''' <summary>
    ''' Created when the module is first used, so callers can add and look up writers without a
    ''' Nothing check; keys use Dictionary's default case-sensitive ordinal comparison.
    ''' </summary>
    Public MotionLogWriterList As Dictionary(Of String, clsMotionLogWriter) = New Dictionary(Of String, clsMotionLogWriter)

    Public dcMotionLog As DataCls
    Public dcFabLog As DataCls
    Public dvMotionLogMain As DataView
    Public dvMotionLogTop As DataView
    Public dvMotionLogFront As DataView
    Public dvMotionLogBottom As DataView
    Public dvMotionLogBack As DataView

    ''' <summary>
    ''' As the ANSI alias, the String buffers are marshalled as ANSI text; the caller passes them
    ''' already padded to the sizes given, and reads serial number, maximum component length and
    ''' flags back through the ByRef Integers.
    ''' </summary>
    Private Declare Function GetVolumeInformation _
    Lib "kernel32.dll" Alias "GetVolumeInformationA" _
    (ByVal lpRootPathName As String,
    ByVal lpVolumeNameBuffer As String, ByVal nVolumeNameSize As Short,
    ByRef lpVolumeSerialNumber As Integer,
    ByRef lpMaximumComponentLength As Integer,
    ByRef lpFileSystemFlags As Integer,
    ByVal lpFileSystemBuffer As String,
    ByVal nFileSystemNameSize As Integer) As Integer

    ''' <summary>
    ''' Declared with Dim at module level, these three are private to TPSUTIL.
    ''' </summary>
    Dim LINDEX_ As String
    Dim REAL_X_COUNT As Integer
    Dim NO_OF_BYTES2 As Integer

    ''' <summary>
    ''' Returns the virtual-key code in the low byte and the shift state in the high byte for ch
    ''' under layout dwhkl, or -1 when that layout has no key for the character.
    ''' </summary>
    <DllImport("user32.dll", CharSet:=CharSet.Unicode)>
    Public Function VkKeyScanEx(ByVal ch As Char, ByVal dwhkl As IntPtr) As Short
    End Function

    ''' <summary>
    ''' Writes a length as a whole part plus a fraction in 32nds, or 16ths when Sixteenths is True;
    ''' metric mode returns a decimal instead. rc9 is ByRef, so the 0.0015 nudge below, and the
    ''' dropped sign of a negative length, stay on the caller's variable.
    ''' </summary>
    Public Function FRAC(ByRef rc9 As Single, Optional ByRef Sixteenths As Boolean = False) As String
        On Error GoTo ErrorHandler
        Dim ReducedDenominator As Short
        Dim Denominator As Short
        Dim Whole As String
        Dim Parts As Single
        Dim Divisor As Single
        Dim Sign As Short
        Dim ReducedNum As Short
        If Sixteenths Then
            Denominator = 16
        Else
            Denominator = 32
        End If
        ' In metric mode Sixteenths is ignored and rc9 is left unchanged; 12.5 formats as "12.5"
        ' and 3 as "3.0".
        If Metric Then
            FRAC = Format(rc9, "###0.0##")
        Else
            Sign = 1
            ' A negative length is written from its size, with the sign put back in front.
            If rc9 < 0 Then
                Sign = -1
                rc9 = -rc9
            End If
            ' The nudge lets a value stored just below a fraction land on it: 2.4999 becomes
            ' 2.5014, giving 16 thirty-seconds. Parts is truncated, not rounded, so 2.49 becomes
            ' 2.4915 and Parts = Int(0.4915 * 32) = 15.
            rc9 = rc9 + 0.0015
            Parts = Int((rc9 - Int(rc9)) * Denominator)
            Divisor = 1
            ' 0.03 sits just under 1/32 (0.03125), so anything smaller after the nudge prints
            ' "0.0"; since the sign was already removed, small negative lengths print "0.0" too.
            If rc9 < 0.03 Then
                FRAC = "0.0"
            Else
                If Parts = 0 Then
                    ' Str puts a leading space before a non-negative number, so an exact 3 (Parts
                    ' = Int(0.0015 * 32) = 0) returns " 3".
                    Whole = Str(Int(rc9))
                    If Sign = -1 Then
                        Whole = "-" & Whole
                    End If
                    FRAC = Whole
                Else
1940:
                    If Not (Parts Mod Divisor = 2 * (Parts Mod Divisor Mod 2) And Divisor < Parts) Then
                        Divisor = Divisor * 2
                        If Divisor > 10000 Then
                            Divisor = 1
                        Else
                            GoTo 1940
                        End If
                    End If
                    ' Only a whole part above zero is written: 0.75 gives Parts 24, reduced below
                    ' to 3/4, and the result is " 3/4" with no leading 0.
                    If Int(rc9) > 0 Then
                        Whole = Str(Int(rc9))
                    End If
                    If Parts / Divisor Mod (Denominator / Divisor) = 0 Then
                        Whole = Whole & " " & Str(Parts / Divisor) & "/" & Str(Denominator / Divisor)
                    Else
                        ' Top and bottom are halved together while the top is even: 16/32, 8/16, 4/8, 2/4, 1/2, so
                        ' 2.5 becomes " 2 1/2". Parts = 0 took the branch above, so the top is at
                        ' least 1 and the halving loop ends.
                        ReducedNum = CShort(Parts / Divisor)
                        ReducedDenominator = CShort(Denominator / Divisor)
                        While ReducedNum Mod 2 = 0
                            ReducedNum = CShort(ReducedNum / 2)
                            ReducedDenominator = CShort(ReducedDenominator / 2)
                        End While
                        ' The denominator is joined without Str, so it has no leading space: 1.1
                        ' gives Parts 3 and returns " 1 3/32".
                        Whole = Whole & Str(ReducedNum) & "/" & ReducedDenominator
                    End If
                    ' For a negative input the minus goes before Whole's leading space: -1.5 gives
                    ' "- 1 1/2".
                    If Sign = -1 Then
                        Whole = "-" & Whole
                    End If
                    FRAC = Whole
                End If
            End If
        End If
        Exit Function
' Any run-time error is reported through SafelyDisplayError and the function returns Nothing; by
' then rc9 may already hold the nudged, sign-stripped value.
ErrorHandler:
        SafelyDisplayError(Err.Description, "")
        Exit Function
        Resume
    End Function

    Public Function FtToIn(ByVal AmountInFt As String) As String
        On Error GoTo ErrorHandler
        ' Val reads only the leading number and always uses a period as the decimal point, so "2.5
        ' ft" gives "30" and text with no leading number gives "0".
        FtToIn = CStr(Val(AmountInFt) * 12)
        Exit Function
ErrorHandler:
        SafelyDisplayError(Err.Description, "")
        Exit Function
        Resume
    End Function

    Public Function FracToDec(ByVal Fraction As String) As String
        On Error GoTo ErrorHandler
        Dim Result As String = "0"
        Dim Numerator As Decimal
        Dim Denominator As Decimal
        Dim WholePart As Decimal
        Fraction = Fraction.Trim()
        ' Plain numbers go through Val; input that is neither numeric nor contains a slash falls
        ' through and returns "0".
        If IsNumeric(Fraction) Then
            Return CStr(Val(Fraction))
        End If
        If Fraction.IndexOf("/") <> -1 Then
            ' The whole part is whatever precedes the first space; the remainder keeps that space,
            ' which CDec accepts, so "2 3/8" splits into 2 and " 3/8".
            If Fraction.IndexOf(" ") <> -1 Then
                WholePart = CDec(Fraction.Substring(0, Fraction.IndexOf(" ")))
                Fraction = Fraction.Substring(Fraction.IndexOf(" "))
            End If
            Numerator = CDec(Fraction.Substring(0, Fraction.IndexOf("/")))
            Denominator = CDec(Fraction.Substring(Fraction.IndexOf("/") + 1))
            ' Worked values: 2 + 3/8 = 2.375, and 1/3 rounds to 0.3333. A zero denominator throws,
            ' and the handler leaves the result Nothing.
            Dim Value As Decimal = Math.Round(WholePart + Numerator / Denominator, 4)
            Result = Value.ToString()
        End If
        FracToDec = Result
        Exit Function
ErrorHandler:
        SafelyDisplayError(Err.Description, "")
        Exit Function
        Resume
    End Function

    Public Function CountOf(ByRef List As String, ByRef mark As String) As Integer
        On Error GoTo ErrorHandler
        Dim Stripped As String = Replace(List, mark, "")
        ' Each removed occurrence shortens the text by Len(mark), so the length difference divided
        ' by it counts non-overlapping matches: "a,,b" with "," loses 2 characters, giving 2, and
        ' "aaa" with "aa" gives 1.
        CountOf = CInt((Len(List) - Len(Stripped)) / Len(mark))
        Exit Function
ErrorHandler:
        SafelyDisplayError(Err.Description, "")
        Exit Function
        Resume
    End Function

    Public Function Vvcount_(ByRef tc8 As String, ByRef tc9 As String) As Integer
        On Error GoTo ErrorHandler
        ' Because tc8 is ByRef, the trimmed text is written back to the caller's variable, and
        ' trailing marks that are spaces are no longer counted.
        tc8 = RTrim(tc8)
        Dim TextLen As Integer = Len(tc8)
        Dim Pos As Integer = InStr(1, tc8, tc9)
        Dim Count As Integer = 0
        If Pos = 0 Then GoTo 122
        ' Each pass re-finds the match at or after Pos, then steps one past its start, so
        ' overlapping matches count: "aaa" with "aa" gives 2, unlike CountOf. The increment made
        ' before the final failed search is taken back; "a,b,c" with "," ends at 2.
        Do Until Pos > TextLen
            Count = Count + 1
            Pos = InStr(Pos, tc8, tc9)
            If Pos = 0 Then
                Count = Count - 1
                Exit Do
            End If
            Pos = Pos + 1
        Loop
122:
        Vvcount_ = Count
        Exit Function
ErrorHandler:
        SafelyDisplayError(Err.Description, "")
        Exit Function
        Resume
    End Function

    ''' <summary>
    ''' Returns, trimmed, the text between the (CTEMP-1)th and CTEMP-th occurrences of mark, or from
    ''' the start to the first occurrence when CTEMP is 1.
    ''' </summary>
    Public Function TEXTRACT(ByRef tc8 As String, ByVal CTEMP As Short, ByRef mark As String) As String
        On Error GoTo ErrorHandler
        Dim Extracted As String
        Dim i As Integer
        Dim FoundPos As Integer
        Dim FieldLen As Integer
        Dim FieldEnd As Integer
        Dim Original As String
        ' Positions(i) holds the start of the i-th mark and Positions(0) stays 0; a CTEMP above
        ' 20000 indexes past the array and goes to the handler.
        Dim Positions(20000) As Integer
        Original = tc8
        ' The appended space gives a space-separated last word a closing mark: "A B C" with " "
        ' and CTEMP = 3 finds marks at 2, 4 and 6 and returns "C".
        tc8 = RTrim(tc8) & " "
        FieldLen = Len(tc8)
        If CTEMP < 1 Then
            CTEMP = 1
        End If
        FoundPos = 0
        For i = 1 To CTEMP
            FoundPos = InStr(FoundPos + 1, tc8, mark)
            Positions(i) = FoundPos
            If FoundPos = 0 Then
                ' Setting the loop variable to its limit makes Next end the search at the first
                ' missing mark, leaving FoundPos = 0.
                i = CTEMP
            End If
        Next i
        ' With fewer than CTEMP marks the whole original text comes back trimmed: "a,b,c" with ","
        ' and CTEMP = 3 returns "a,b,c", as there is no third comma.
        If FoundPos = 0 Then
            tc8 = Original
        Else
            tc8 = Left(tc8, FoundPos - 1)
            FieldEnd = Positions(CTEMP) - 1
            FieldLen = Positions(CTEMP - 1)
            If CTEMP = 1 Then FieldLen = FieldEnd
            If CTEMP = 1 Then tc8 = Left(tc8, FieldLen)
            If CTEMP = 1 Then GoTo 110
            ' The field runs from just after the previous mark to just before this one: "a,b,c"
            ' with CTEMP = 2 cuts to "a,b", then 3 - 2 = 1 and Right yields "b".
            FieldLen = FieldEnd - FieldLen
            tc8 = Right(tc8, FieldLen)
        End If
110:
        Extracted = Trim(tc8)
        ' Restoring tc8 leaves the caller's ByRef variable as it was passed.
        tc8 = Original
        TEXTRACT = Extracted
        Exit Function
ErrorHandler:
        SafelyDisplayError(Err.Description, "")
        Exit Function
        Resume
    End Function

    Public Sub Wait(ByRef SecondsDelay As Single)
        On Error GoTo ErrorHandler
        Dim sw As New Stopwatch
        sw.Start()
        ' Polls every 10 ms and pumps the message queue so the UI keeps painting and taking input
        ' during the delay, which means event handlers can run inside this call; a zero or
        ' negative delay returns at once.
        Do While sw.ElapsedMilliseconds < SecondsDelay * 1000
            System.Threading.Thread.Sleep(10)
            My.Application.DoEvents()
        Loop
        sw.Stop()
        sw = Nothing
        Exit Sub
ErrorHandler:
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume
    End Sub

    Public Sub OPTMSG(ByRef strMSG As String, Optional ByVal IsError As Boolean = False)
        On Error GoTo ErrorHandler
        ' m_frmOPTMSG is the My.Forms backing field, tested so the check itself creates no form;
        ' disposing and clearing it makes the next My.Forms.frmOPTMSG access build a fresh form,
        ' so no button text or state carries over from an earlier call.
        If My.Forms.m_frmOPTMSG IsNot Nothing Then
            My.Forms.frmOPTMSG.Dispose()
            My.Forms.frmOPTMSG = Nothing
        End If
        With My.Forms.frmOPTMSG
            .Cursor = Cursors.Default
            .bIsError = IsError
            .btnNegative.Visible = False
            .btnAffirmative.Visible = True
            .lblMessageLabel.Text = strMSG
            .BringToFront()
            .TopMost = True
        End With
        ' Modal with frmMain as owner, so the call blocks until the form closes.
        My.Forms.frmOPTMSG.ShowDialog(My.Forms.frmMain)
        Exit Sub
ErrorHandler:
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume
    End Sub

    Public Sub OPTMSGctl(ByRef strMSG As String)
        On Error GoTo ErrorHandler
        Dim MsgCtl As New ctlOPTMSG
        With MsgCtl
            .Cursor = Cursors.Default
            .btnNegative.Visible = False
            .btnAffirmative.Visible = True
            .lblMessageLabel.Text = strMSG
        End With
        ' Each call adds a new ctlOPTMSG to frmMain and returns at once without waiting for an
        ' answer; nothing here removes it.
        My.Forms.frmMain.Controls.Add(MsgCtl)
        MsgCtl.Visible = True
        MsgCtl.BringToFront()
        Exit Sub
ErrorHandler:
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume
    End Sub

    Public Function OptRetry(ByRef strMSG As String, Optional ByVal IsError As Boolean = False) As Boolean
        On Error GoTo ErrorHandler
        If My.Forms.m_frmOPTMSG IsNot Nothing Then
            My.Forms.frmOPTMSG.Dispose()
            My.Forms.frmOPTMSG = Nothing
        End If
        With My.Forms.frmOPTMSG
            .Cursor = Cursors.Default
            .btnAffirmative.Visible = True
            .btnAffirmative.Text = "RETRY"
            .btnNegative.Visible = True
            .btnNegative.Text = "QUIT"
            .lblMessageLabel.Text = strMSG
            .bIsError = IsError
        End With
        My.Forms.frmOPTMSG.ShowDialog()
        ' Any ReturnKeyStr other than "NO" counts as RETRY; with <>, a Nothing ReturnKeyStr
        ' compares as empty text and also gives True.
        OptRetry = ReturnKeyStr <> "NO"
        Exit Function
ErrorHandler:
        SafelyDisplayError(Err.Description, "")
        Exit Function
        Resume
    End Function

    Public Function OptOK_Cancel(ByRef strMSG As String) As Boolean
        On Error GoTo ErrorHandler
        If My.Forms.m_frmOPTMSG IsNot Nothing Then
            My.Forms.frmOPTMSG.Dispose()
            My.Forms.frmOPTMSG = Nothing
        End If
        ' bIsError is not set here, so the fresh form's own default applies.
        With My.Forms.frmOPTMSG
            .Cursor = Cursors.Default
            .btnAffirmative.Visible = True
            .btnAffirmative.Text = "OK"
            .btnNegative.Visible = True
            .btnNegative.Text = "CANCEL"
            .lblMessageLabel.Text = strMSG
        End With
        My.Forms.frmOPTMSG.ShowDialog()
        ' .Equals on a Nothing ReturnKeyStr throws, so in that case the handler leaves the result
        ' False.
        OptOK_Cancel = Not ReturnKeyStr.Equals("NO")
        Exit Function
ErrorHandler:
        SafelyDisplayError(Err.Description, "")
        Exit Function
        Resume
    End Function

    Public Function OptOK(ByRef strMSG As String, Optional ByVal IsError As Boolean = False) As Boolean
        On Error GoTo ErrorHandler
        If My.Forms.m_frmOPTMSG IsNot Nothing Then
            My.Forms.frmOPTMSG.Dispose()
            My.Forms.frmOPTMSG = Nothing
        End If
        With My.Forms.frmOPTMSG
            .Cursor = Cursors.Default
            .btnAffirmative.Visible = True
            .btnAffirmative.Text = "OK"
            .btnNegative.Visible = False
            .lblMessageLabel.Text = strMSG
            .bIsError = IsError
        End With
        My.Forms.frmOPTMSG.ShowDialog(My.Forms.frmMain)
        ' With only OK shown, the result is False only if ReturnKeyStr reads "NO" after the form
        ' closes.
        OptOK = Not ReturnKeyStr.Equals("NO")
        Exit Function
ErrorHandler:
        SafelyDisplayError(Err.Description, "")
        Exit Function
        Resume
    End Function

    Public Function OptYesNo(ByRef strMSG As String, Optional ByVal IsError As Boolean = False) As Boolean
        On Error GoTo ErrorHandler
        If My.Forms.m_frmOPTMSG IsNot Nothing Then
            My.Forms.frmOPTMSG.Dispose()
            My.Forms.frmOPTMSG = Nothing
        End If
        With My.Forms.frmOPTMSG
            .Cursor = Cursors.Default
            .btnAffirmative.Visible = True
            .btnAffirmative.Text = "YES"
            .btnNegative.Visible = True
            .btnNegative.Text = "NO"
            .lblMessageLabel.Text = strMSG
            .bIsError = IsError
        End With
        ' Shown without an owner, unlike OPTMSG and OptOK, which pass frmMain.
        My.Forms.frmOPTMSG.ShowDialog()
        OptYesNo = Not ReturnKeyStr.Equals("NO")
        Exit Function
ErrorHandler:
        SafelyDisplayError(Err.Description, "")
        Exit Function
        Resume
    End Function

    Public Sub SetOptMsg(ByRef msg As String)
        On Error GoTo ErrorHandler
        If My.Forms.m_frmOPTMSG IsNot Nothing Then
            My.Forms.frmOPTMSG.Dispose()
            My.Forms.frmOPTMSG = Nothing
        End If
        ' Set before the form is shown non-modally, so code reading ReturnKeyStr sees "YES" until
        ' another value is written to it.
        ReturnKeyStr = "YES"
        With My.Forms.frmOPTMSG
            .lblMessageLabel.Text = msg
            .btnNegative.Text = "CANCEL"
            .btnNegative.Enabled = True
            .btnAffirmative.Enabled = False
            .btnNegative.Visible = True
            .btnAffirmative.Visible = False
            ' Places the button's left edge half a button width right of the panel's centre: a
            ' 400-wide panel and a 100-wide button give Left = 250.
            .btnNegative.Left = CInt(.Panel1.Width / 2 + .btnNegative.Width / 2)
            ' Show returns at once, so the caller keeps running while the message stays up.
            .Show()
            .TopMost = True
        End With
        Exit Sub
ErrorHandler:
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume
    End Sub

    Public Function EstopRetry(ByRef strMSG As String) As Boolean
        On Error GoTo ErrorHandler
        If My.Forms.m_frmOPTMSG IsNot Nothing Then
            My.Forms.frmOPTMSG.Dispose()
            My.Forms.frmOPTMSG = Nothing
        End If
        With My.Forms.frmOPTMSG
            .btnAffirmative.Visible = True
            .btnAffirmative.Text = "RETRY"
            .btnNegative.Visible = True
            .btnNegative.Text = "EXIT"
            .lblMessageLabel.Text = strMSG
        End With
        My.Forms.frmOPTMSG.ShowDialog()
        ' EXIT maps to False only when ReturnKeyStr reads "NO"; Cursor and bIsError keep the new
        ' form's defaults.
        EstopRetry = ReturnKeyStr <> "NO"
        Exit Function
ErrorHandler:
        SafelyDisplayError(Err.Description, "")
        Exit Function
        Resume
    End Function
End Module
