Imports System.Globalization
Imports System.Runtime.InteropServices

''' <summary>
''' The linear cut optimiser behind modOptimize.OPTIMIZE. C_SETUP_BUF sets up the pattern buffer at
''' start-up, C_LINEAR_OPTIMIZER plans the bars for one stock and cut list, and C_WINOPT_PATTERN
''' hands the plan back as ANSI text for Marshal.PtrToStringAnsi. The buffer is BufPtr; it holds
''' the plan of the last C_LINEAR_OPTIMIZER call.
'''
''' Stock and cut list (the READY_WINDOW text): the first line holds "multiples\stock count\", one
''' "length\qty\99\kerf\" group per stock entry, then "piece count\"; with no stock entries it holds
''' only "piece count\". Then one "qty\length\" line per piece size; the sizes are numbered from 1
''' in that order. Stock lengths come with the trims already taken off, so a bar's pieces may use
''' the whole length given.
'''
''' Plan: a header "average yield\total length used\\pattern lines\", then one line per pattern
''' "yield\bars\stock length\piece number...\drop\", each ended by a line feed, then "END OF RUN\".
''' When some piece fits no stock that is left, the last line is "OUT OF STOCK\" instead and the
''' lines hold the pieces that were placed. A bar takes one kerf between each two of its pieces, as
''' CHEW_UP_DROPS counts it. Identical bars one after another share a line, up to the multiples
''' given, and "bars" says how many.
''' </summary>
Module modCFunctions

    Public BufPtr As IntPtr

    Private PatternBuffer As IntPtr = IntPtr.Zero
    Private BufferSize As Integer

    Private Structure StockEntry
        Dim Length As Double
        Dim Qty As Integer
        Dim Kerf As Double
    End Structure

    Private Structure CutBar
        Dim Stock As Integer
        Dim Pieces As List(Of Integer)
        Dim Used As Double
    End Structure

    ''' <summary>
    ''' Makes the pattern buffer, empty, and hands its address back in Buf.
    ''' </summary>
    Public Sub C_SETUP_BUF(ByRef Buf As IntPtr)
        SetPattern("")
        Buf = PatternBuffer
    End Sub

    Public Function C_WINOPT_PATTERN() As IntPtr
        If PatternBuffer = IntPtr.Zero Then SetPattern("")
        Return PatternBuffer
    End Function

    ''' <summary>
    ''' Plans the bars for StockAndCuts and keeps the plan for C_WINOPT_PATTERN. Longest pieces go
    ''' first: each new bar starts with the longest piece still open and is filled first-fit with the
    ''' next ones that still fit, tried on every stock entry left that holds that piece. The stock
    ''' giving the best yield wins; on equal yield the one leaving less scrap (a drop shorter than
    ''' UsableDrop), then the shorter stock. AppPath, OptMode, Tolerance, bFlag1, Settings and bFlag2
    ''' are taken as the callers pass them; the plan does not depend on them.
    ''' </summary>
    Public Sub C_LINEAR_OPTIMIZER(ByVal AppPath As String, ByVal OptMode As Integer, ByVal UsableDrop As Double, ByVal Tolerance As Double, ByVal bFlag1 As Boolean, ByVal Settings As String, ByVal StockAndCuts As String, ByVal bFlag2 As Boolean)
        On Error GoTo ErrHandler

        Dim Lines() As String
        Dim Fields() As String
        Dim Stock As New List(Of StockEntry)
        Dim Entry As StockEntry
        Dim PieceLength As New List(Of Double)
        Dim PieceQty As New List(Of Integer)
        Dim Sizes As New List(Of Integer)
        Dim Open As New List(Of Integer)
        Dim Bars As New List(Of CutBar)
        Dim Bar As CutBar
        Dim Best As CutBar
        Dim Multiples As Integer
        Dim StockCount As Integer
        Dim OutOfStock As Boolean
        Dim i As Integer
        Dim j As Integer
        Dim q As Integer

        SetPattern("")

        Lines = Split(Replace(StockAndCuts, vbCr, ""), vbLf)
        Fields = Split(Lines(0), "\")
        Multiples = 1
        ' A first line of only "piece count\" has no stock entries.
        If UBound(Fields) > 1 Then
            Multiples = CInt(Val(Fields(0)))
            StockCount = CInt(Val(Fields(1)))
            For i = 0 To StockCount - 1
                Entry.Length = Val(Fields(2 + i * 4))
                Entry.Qty = CInt(Val(Fields(3 + i * 4)))
                Entry.Kerf = Val(Fields(5 + i * 4))
                Stock.Add(Entry)
            Next
        End If
        If Multiples < 1 Then Multiples = 1

        ' Piece numbers are the line numbers of the sizes, so PieceLength(0) and PieceQty(0) are
        ' placeholders.
        PieceLength.Add(0)
        PieceQty.Add(0)
        For i = 1 To UBound(Lines)
            If Lines(i).Trim = "" Then Continue For
            Fields = Split(Lines(i), "\")
            PieceLength.Add(Val(Fields(1)))
            PieceQty.Add(CInt(Val(Fields(0))))
            ' Sizes are kept longest first; a size goes after the sizes of equal length before it.
            j = Sizes.Count
            Do While j > 0 AndAlso PieceLength(Sizes(j - 1)) < PieceLength(PieceLength.Count - 1)
                j -= 1
            Loop
            Sizes.Insert(j, PieceLength.Count - 1)
        Next
        For Each n As Integer In Sizes
            For q = 1 To PieceQty(n)
                Open.Add(n)
            Next
        Next

        Do While Open.Count > 0
            Best.Stock = -1
            For i = 0 To Stock.Count - 1
                If Stock(i).Qty < 1 OrElse PieceLength(Open(0)) > Stock(i).Length + 0.00001 Then Continue For
                Bar = FillBar(i, Stock(i), Open, PieceLength)
                If Best.Stock = -1 OrElse BetterBar(Bar, Best, Stock, UsableDrop) Then Best = Bar
            Next
            If Best.Stock = -1 Then
                OutOfStock = True
                Exit Do
            End If
            For Each p As Integer In Best.Pieces
                Open.Remove(p)
            Next
            Entry = Stock(Best.Stock)
            Entry.Qty -= 1
            Stock(Best.Stock) = Entry
            Bars.Add(Best)
        Loop

        SetPattern(WritePattern(Bars, Stock, Multiples, OutOfStock))
        Exit Sub

ErrHandler:
        ' The plan stays empty, and OPTIMIZE reads text without END OF RUN as a failed run.
        SetPattern("")
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume
    End Sub

    ''' <summary>
    ''' Starts a bar of Stock with the longest open piece and adds, longest first, every open piece
    ''' that still fits with its kerf. Nothing goes past the stock length.
    ''' </summary>
    Private Function FillBar(ByVal StockIndex As Integer, ByVal Stock As StockEntry, ByVal Open As List(Of Integer), ByVal PieceLength As List(Of Double)) As CutBar
        Dim Bar As CutBar
        Dim Need As Double

        Bar.Stock = StockIndex
        Bar.Pieces = New List(Of Integer)
        Bar.Used = 0
        For Each p As Integer In Open
            If Bar.Pieces.Count = 0 Then Need = PieceLength(p) Else Need = PieceLength(p) + Stock.Kerf
            If Bar.Used + Need <= Stock.Length + 0.00001 Then
                Bar.Pieces.Add(p)
                Bar.Used += Need
            End If
        Next
        Return Bar
    End Function

    Private Function BetterBar(ByVal Bar As CutBar, ByVal Best As CutBar, ByVal Stock As List(Of StockEntry), ByVal UsableDrop As Double) As Boolean
        Dim BarYield As Double = Bar.Used / Stock(Bar.Stock).Length
        Dim BestYield As Double = Best.Used / Stock(Best.Stock).Length

        If Math.Abs(BarYield - BestYield) > 0.0005 Then Return BarYield > BestYield
        If Scrap(Bar, Stock, UsableDrop) <> Scrap(Best, Stock, UsableDrop) Then Return Scrap(Bar, Stock, UsableDrop) < Scrap(Best, Stock, UsableDrop)
        Return Stock(Bar.Stock).Length < Stock(Best.Stock).Length
    End Function

    ''' <summary>
    ''' The drop counts as scrap when it is shorter than UsableDrop; a longer drop goes back to the
    ''' racks.
    ''' </summary>
    Private Function Scrap(ByVal Bar As CutBar, ByVal Stock As List(Of StockEntry), ByVal UsableDrop As Double) As Double
        Dim Drop As Double = Stock(Bar.Stock).Length - Bar.Used
        If Drop < UsableDrop Then Return Drop
        Return 0
    End Function

    Private Function WritePattern(ByVal Bars As List(Of CutBar), ByVal Stock As List(Of StockEntry), ByVal Multiples As Integer, ByVal OutOfStock As Boolean) As String
        Dim sb As New System.Text.StringBuilder
        Dim Lines As Integer
        Dim BarCount As Integer
        Dim YieldSum As Double
        Dim UsedSum As Double
        Dim Together As Integer
        Dim i As Integer = 0
        Dim StockLength As Double

        Do While i < Bars.Count
            ' Bars with the same stock and the same pieces in the same order share one line.
            Together = 1
            Do While Together < Multiples AndAlso i + Together < Bars.Count AndAlso SameBar(Bars(i), Bars(i + Together))
                Together += 1
            Loop
            StockLength = Stock(Bars(i).Stock).Length
            sb.Append(Num(Bars(i).Used / StockLength, "0.###")).Append("\")
            sb.Append(Together).Append("\")
            sb.Append(Num(StockLength, "0.####")).Append("\")
            For Each p As Integer In Bars(i).Pieces
                sb.Append(p).Append("\")
            Next
            sb.Append(Num(StockLength - Bars(i).Used, "0.####")).Append("\").Append(vbLf)
            Lines += 1
            BarCount += Together
            YieldSum += Together * Bars(i).Used / StockLength
            UsedSum += Together * Bars(i).Used
            i += Together
        Loop

        If BarCount > 0 Then YieldSum = YieldSum / BarCount
        sb.Insert(0, Num(YieldSum, "0.###") & "\" & Num(UsedSum, "0.####") & "\\" & Lines & "\" & vbLf)
        If OutOfStock Then
            sb.Append("OUT OF STOCK\")
        Else
            sb.Append("END OF RUN\")
        End If
        Return sb.ToString
    End Function

    Private Function SameBar(ByVal A As CutBar, ByVal B As CutBar) As Boolean
        Return A.Stock = B.Stock AndAlso A.Pieces.SequenceEqual(B.Pieces)
    End Function

    Private Function Num(ByVal Value As Double, ByVal Fmt As String) As String
        Return Value.ToString(Fmt, CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Writes Text into the pattern buffer as single-byte characters with a closing zero. The
    ''' buffer grows when Text does not fit, and BufPtr follows it.
    ''' </summary>
    Private Sub SetPattern(ByVal Text As String)
        Dim Bytes() As Byte = System.Text.Encoding.ASCII.GetBytes(Text)

        If PatternBuffer = IntPtr.Zero OrElse Bytes.Length + 1 > BufferSize Then
            BufferSize = Math.Max(65536, Bytes.Length + 1)
            If PatternBuffer = IntPtr.Zero Then
                PatternBuffer = Marshal.AllocHGlobal(BufferSize)
            Else
                PatternBuffer = Marshal.ReAllocHGlobal(PatternBuffer, New IntPtr(BufferSize))
            End If
            BufPtr = PatternBuffer
        End If
        Marshal.Copy(Bytes, 0, PatternBuffer, Bytes.Length)
        Marshal.WriteByte(PatternBuffer, Bytes.Length, 0)
    End Sub

End Module
