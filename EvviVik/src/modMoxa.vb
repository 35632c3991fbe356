Imports System.Net.Sockets

''' <summary>
''' Moxa ioLogik Ethernet I/O, spoken to as a Modbus TCP slave at IPAddr, port 502: output n is
''' coil n and input n is discrete input n. Used instead of the controller's IO block when MoxaIO
''' is set. Each request and its reply run under one lock; after a failure the socket is dropped
''' and the next call connects again.
''' </summary>
Module modMoxa
    Public IPAddr As String
    Private MXClient As TcpClient
    Private MXStream As NetworkStream
    Private MXTransaction As Integer
    Private ReadOnly MXLock As New Object

    Private Const MX_PORT As Integer = 502
    Private Const MX_TIMEOUT As Integer = 2000

    ''' <summary>
    ''' Connects to IPAddr. A failure is shown; the I/O calls then try again each time.
    ''' </summary>
    Public Sub MXinitialize()
        Try
            SyncLock MXLock
                MXClose()
                MXConnect()
            End SyncLock
        Catch ex As Exception
            SafelyDisplayError("MOXA I/O AT " & IPAddr & ": " & ex.Message, "MXinitialize")
        End Try
    End Sub

    Public Sub MXTurnOnOutput(ByVal Output As Integer)
        Try
            ' Function 05, write single coil: FF00 is on.
            MXRequest(5, {CByte(Output >> 8), CByte(Output And 255), &HFF, 0})
            Output_Array(Output) = True
        Catch ex As Exception
            SafelyDisplayError(ex.Message, "MXTurnOnOutput")
        End Try
    End Sub

    Public Sub MXTurnOffOutput(ByVal Output As Integer)
        Try
            MXRequest(5, {CByte(Output >> 8), CByte(Output And 255), 0, 0})
            Output_Array(Output) = False
        Catch ex As Exception
            SafelyDisplayError(ex.Message, "MXTurnOffOutput")
        End Try
    End Sub

    ''' <summary>
    ''' Fills Input_Array(0 to Max_Inputs), inverting an input whose INPUT_DIR is nonzero, as
    ''' Read_Inputs does for the controller's inputs.
    ''' </summary>
    Public Sub MXReadInputs()
        Dim Bits() As Byte
        Try
            ' Function 02, read discrete inputs from 0. The reply is a byte count, then the bits.
            Bits = MXRequest(2, {0, 0, CByte((Max_Inputs + 1) >> 8), CByte((Max_Inputs + 1) And 255)})
            For x As Integer = 0 To Max_Inputs
                Input_Array(x) = (((Bits(1 + x \ 8) >> (x Mod 8)) And 1) = 1) Xor (INPUT_DIR(x) <> 0)
            Next
        Catch ex As Exception
            SafelyDisplayError(ex.Message, "MXReadInputs")
        End Try
    End Sub

    ''' <summary>
    ''' Fills Output_Array(0 to Max_Outputs) from the module's coils.
    ''' </summary>
    Public Sub MXReadOutputs()
        Dim Bits() As Byte
        Try
            ' Function 01, read coils from 0.
            Bits = MXRequest(1, {0, 0, CByte((Max_Outputs + 1) >> 8), CByte((Max_Outputs + 1) And 255)})
            For x As Integer = 0 To Max_Outputs
                Output_Array(x) = ((Bits(1 + x \ 8) >> (x Mod 8)) And 1) = 1
            Next
        Catch ex As Exception
            SafelyDisplayError(ex.Message, "MXReadOutputs")
        End Try
    End Sub

    ''' <summary>
    ''' Sends one request and returns the reply's bytes after the function code. An exception
    ''' reply, a wrong transaction id, a timeout or a lost socket throws.
    ''' </summary>
    Private Function MXRequest(ByVal FunctionCode As Byte, ByVal Data() As Byte) As Byte()
        SyncLock MXLock
            Try
                If MXStream Is Nothing Then MXConnect()
                MXTransaction = (MXTransaction + 1) And &HFFFF
                Dim Frame(7 + Data.Length) As Byte
                Frame(0) = CByte(MXTransaction >> 8)
                Frame(1) = CByte(MXTransaction And 255)
                Frame(4) = CByte((Data.Length + 2) >> 8)
                Frame(5) = CByte((Data.Length + 2) And 255)
                Frame(6) = 1
                Frame(7) = FunctionCode
                Array.Copy(Data, 0, Frame, 8, Data.Length)
                MXStream.Write(Frame, 0, Frame.Length)

                Dim Header() As Byte = MXReadExactly(7)
                Dim Length As Integer = (CInt(Header(4)) << 8) Or Header(5)
                If Length < 2 Or Length > 260 Then Throw New System.IO.IOException("BAD REPLY LENGTH " & Length)
                Dim Body() As Byte = MXReadExactly(Length - 1)
                If ((CInt(Header(0)) << 8) Or Header(1)) <> MXTransaction Then Throw New System.IO.IOException("REPLY TO ANOTHER REQUEST")
                If Body(0) = (FunctionCode Or &H80) Then Throw New System.IO.IOException("MODBUS EXCEPTION " & Body(1) & " ON FUNCTION " & FunctionCode)
                If Body(0) <> FunctionCode Then Throw New System.IO.IOException("REPLY TO FUNCTION " & Body(0))
                Dim Reply(Body.Length - 2) As Byte
                Array.Copy(Body, 1, Reply, 0, Reply.Length)
                Return Reply
            Catch
                MXClose()
                Throw
            End Try
        End SyncLock
    End Function

    Private Function MXReadExactly(ByVal Count As Integer) As Byte()
        Dim Buffer(Count - 1) As Byte
        Dim Done As Integer = 0
        While Done < Count
            Dim n As Integer = MXStream.Read(Buffer, Done, Count - Done)
            If n <= 0 Then Throw New System.IO.IOException("MOXA CLOSED THE CONNECTION")
            Done += n
        End While
        Return Buffer
    End Function

    Private Sub MXConnect()
        Dim Client As New TcpClient
        Try
            If Not Client.ConnectAsync(IPAddr, MX_PORT).Wait(MX_TIMEOUT) Then Throw New TimeoutException("NO ANSWER FROM MOXA AT " & IPAddr)
        Catch ex As Exception
            Client.Close()
            If TypeOf ex Is AggregateException Then Throw ex.GetBaseException
            Throw
        End Try
        Client.NoDelay = True
        Client.ReceiveTimeout = MX_TIMEOUT
        Client.SendTimeout = MX_TIMEOUT
        MXClient = Client
        MXStream = Client.GetStream
    End Sub

    Private Sub MXClose()
        If MXClient IsNot Nothing Then MXClient.Close()
        MXClient = Nothing
        MXStream = Nothing
    End Sub
End Module
