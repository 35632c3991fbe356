Imports System.Runtime.InteropServices

''' <summary>
''' The cut optimiser, called as modOptimize.OPTIMIZE calls it: stock and cut list in the
''' READY_WINDOW form, the plan read back with Marshal.PtrToStringAnsi and split into pattern lines
''' the way READ_OPTIMIZED_FILE splits them.
''' </summary>
Public Class CutOptimizerTests

    Private Const Kerf As Double = 0.1875

    ''' <summary>
    ''' Builds READY_WINDOW as OPTIMIZE does: "multiples\stock count\", "length\qty\99\kerf\" per
    ''' stock, "piece count\", then "qty\length\" per piece size.
    ''' </summary>
    Private Shared Function Optimize(ByVal Multiples As Integer, ByVal Stock(,) As Double, ByVal Pieces(,) As Double) As String
        Dim ReadyWindow As String = ""
        Dim i As Integer

        For i = 0 To Stock.GetUpperBound(0)
            ReadyWindow &= Format(Stock(i, 0), "##.####") & "\" & Stock(i, 1) & "\" & "99\" & Format(Kerf, "##.####") & "\"
        Next
        ReadyWindow = Multiples & "\" & (Stock.GetUpperBound(0) + 1) & "\" & ReadyWindow
        ReadyWindow &= (Pieces.GetUpperBound(0) + 1) & "\" & vbCrLf
        For i = 0 To Pieces.GetUpperBound(0)
            ReadyWindow &= Pieces(i, 0) & "\" & CSng(Pieces(i, 1)) & "\" & vbCrLf
        Next

        EvviVik.modCFunctions.C_LINEAR_OPTIMIZER("", 2, 24, 0.1, False, ".01\1.0\.90\S\5.5\10\288\" & vbCrLf, ReadyWindow, False)
        Return Marshal.PtrToStringAnsi(EvviVik.modCFunctions.C_WINOPT_PATTERN())
    End Function

    <Fact>
    Public Sub Every_piece_is_placed_within_its_stock_and_kerf()
        ' Stock 288 x 3 and 144 x 2; pieces 100 x 4, 70 x 3, 40 x 5, 150 x 1 (1160 in all).
        Dim Stock(,) As Double = {{288.0, 3.0}, {144.0, 2.0}}
        Dim Pieces(,) As Double = {{4.0, 100.0}, {3.0, 70.0}, {5.0, 40.0}, {1.0, 150.0}}
        Dim Plan As String = Optimize(2, Stock, Pieces)
        Dim Lines() As String = Split(Plan, vbLf)
        Dim Placed(4) As Integer
        Dim BarsUsed As New Dictionary(Of Double, Integer)
        Dim Cols() As String
        Dim StockLength As Double
        Dim Used As Double
        Dim Bars As Integer
        Dim j As Integer

        Assert.Equal("END OF RUN\", Lines(UBound(Lines)))
        Assert.Equal(UBound(Lines) - 1, CInt(Val(Split(Lines(0), "\")(3))))
        For i As Integer = 1 To UBound(Lines) - 1
            Cols = Split(Lines(i), "\")
            Bars = CInt(Val(Cols(1)))
            StockLength = Val(Cols(2))
            Assert.InRange(Bars, 1, 2)
            Used = 0
            For j = 3 To UBound(Cols) - 2
                Placed(CInt(Val(Cols(j)))) += Bars
                Used += Pieces(CInt(Val(Cols(j))) - 1, 1) + If(j > 3, Kerf, 0)
            Next
            Assert.True(Used <= StockLength + 0.0001, Lines(i))
            Assert.Equal(StockLength - Used, Val(Cols(UBound(Cols) - 1)), 3)
            If Not BarsUsed.ContainsKey(StockLength) Then BarsUsed.Add(StockLength, 0)
            BarsUsed(StockLength) += Bars
        Next

        For i As Integer = 1 To 4
            Assert.Equal(CInt(Pieces(i - 1, 0)), Placed(i))
        Next
        Assert.True(BarsUsed(288) <= 3)
        Assert.True(Not BarsUsed.ContainsKey(144) OrElse BarsUsed(144) <= 2)
    End Sub

    <Fact>
    Public Sub Too_little_stock_ends_the_plan_out_of_stock()
        ' One 144 bar holds one 100 piece, not two with the kerf between them.
        Dim Plan As String = Optimize(1, {{144.0, 1.0}}, {{2.0, 100.0}})
        Dim Lines() As String = Split(Plan, vbLf)

        Assert.Equal("OUT OF STOCK\", Lines(UBound(Lines)))
        Assert.DoesNotContain("END OF RUN", Plan)
        Assert.Equal(2, UBound(Lines))
        ' One bar of the 144 stock with piece 1 and a 44 drop.
        Assert.Equal("1\144\1\44\", Mid(Lines(1), InStr(Lines(1), "\") + 1))
    End Sub

    ''' <summary>
    ''' A field of a "\"-separated pattern is set in place with TPSUTIL.INSERT, as the optimiser sets
    ''' a pattern's time: the last field, with no "\" after it, is replaced, not pushed on.
    ''' </summary>
    <Fact>
    Public Sub Insert_replaces_the_last_field_of_a_pattern()
        Dim Pattern As String = "12\3\40"
        EvviVik.TPSUTIL.INSERT("7", Pattern, 3, "\")
        Assert.Equal("12\3\7\", Pattern)
    End Sub
End Class
